<%@ Control Inherits="BrivaVan.EditMods.EditGlossary" %>
<%@ Register TagPrefix="igtab" Namespace="Infragistics.WebUI.UltraWebTab" Assembly="Infragistics.WebUI.Shared" %>
<%@ Register TagPrefix="uc" TagName="PageControl" Src="~/beldaVan/Support/PageControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="CssControl" Src="~/beldaVan/Support/CssControl.ascx" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<%@ Register TagPrefix="uc" TagName="GlobalControl" Src="~/beldaVan/Support/GlobalControl.ascx" %>
<igtab:UltraWebTab id="tabList" runat="server">
 <Tabs>
  <igtab:Tab Key="Tab1" Text="Tab1"><ContentTemplate>
   <asp:TextBox id="glAppendVars" runat="server" />
   <uc:PageControl id="ccPageType" runat="server" />
   <asp:TextBox id="glIName" runat="server" />
   <uc:CssControl id="glCSSHighlight" runat="server" />
   <asp:DropDownList id="glFocusType" runat="server" />
   <asp:Button id="glOK" runat="server" />
   <asp:Button id="glCancel" runat="server" />
   <asp:Label id="glGlossaryTypeID" runat="server" />
   <asp:HyperLink id="hypTree" runat="server" />
   <asp:DropDownList id="glListType" runat="server" />
   <asp:DropDownList id="glAlphaSelect" runat="server" />
   <asp:DropDownList id="glIGFilter" runat="server" />
   <asp:DropDownList id="glPortalList" runat="server" />
   <asp:TextBox id="glTitle" runat="server" />
   <asp:Label id="glModuleID" runat="server" />
   <asp:TextBox id="glNumElements" runat="server" />
   <asp:CheckBox id="glShowPaging" runat="server" />
   <uc:GlobalControl id="glGlossaryType" runat="server" />
   <uc:GlobalControl id="glFilterType" runat="server" />
   <asp:CheckBox id="glForceTitle" runat="server" />
   <asp:TextBox id="glKeyValue" runat="server" />
   <asp:TextBox id="glDescription" runat="server" />
   <asp:DropDownList id="glStartLocation" runat="server" />
  </ContentTemplate></igtab:Tab>
 </Tabs>
</igtab:UltraWebTab>
<asp:Label id="lblPageCount" runat="server" />
<asp:Label id="RecordCount" runat="server" />
<asp:Label id="curSort" runat="server" />
<asp:Label id="lblNoRecords_1" runat="server" />
<asp:HyperLink id="lblNoRecords_2" runat="server" />
<asp:DataGrid id="EnumGrid" runat="server" AutoGenerateColumns="false" AllowSorting="true">
 <Columns><asp:TemplateColumn><ItemTemplate>
  <asp:Label id="artStatus" runat="server" />
  <asp:LinkButton id="artTitle" runat="server" />
  <asp:Label id="artType" runat="server" />
  <asp:LinkButton id="artDelete" runat="server" />
  <asp:Label id="artDate" runat="server" />
 </ItemTemplate></asp:TemplateColumn></Columns>
</asp:DataGrid>
<asp:DropDownList id="ps" runat="server" />
<asp:LinkButton id="updatebutton" runat="server" />
<asp:DropDownList id="artFilter" runat="server" />
<asp:LinkButton id="filterbutton" runat="server" />
<asp:LinkButton id="Firstbutton" runat="server" />
<asp:LinkButton id="Prevbutton" runat="server" />
<asp:LinkButton id="Nextbutton" runat="server" />
<asp:LinkButton id="Lastbutton" runat="server" />
<div id="PageOptions" runat="server"></div>
<table><tr id="ListItem1" runat="server"></tr></table>
<table><tr id="ListItem2" runat="server"></tr></table>
<asp:DropDownList id="curGlossaryFocus" runat="server" AutoPostBack="true" />
<table><tr id="rowFilter" runat="server"></tr></table>
<asp:ImageButton id="GlossaryLinkBtn" runat="server" />
<asp:Label id="linkGlossaryTitle" runat="server" />
<table id="tblTable" runat="server"></table>
<asp:DropDownList id="linkGlossaryFocus" runat="server" AutoPostBack="true" />
<asp:ListBox id="linkList" runat="server" />
<table id="tblItem" runat="server"></table>
<asp:ImageButton id="GlossaryReleaseAllBtn" runat="server" />
<asp:ImageButton id="GlossarySyncAll" runat="server" />
<asp:Button id="gRemoveWord" runat="server" />
<asp:Button id="gAddWord" runat="server" />
<asp:Label id="GlossaryCount" runat="server" />
<asp:ImageButton id="GlossaryUpBtn" runat="server" />
<asp:ImageButton id="GlossaryDownBtn" runat="server" />
<asp:TextBox id="lgAltTitle" runat="server" />
<asp:Label id="lgSort" runat="server" />
<asp:Label id="lgRelease" runat="server" />
<table id="tblLink" runat="server"></table>
<asp:Label id="tGlossaryID" runat="server" />
<asp:Label id="tGlossaryType" runat="server" />
<asp:Label id="tGlossaryTitle" runat="server" />
<asp:Label id="tGlossaryRelease" runat="server" />
<asp:ImageButton id="GlossaryViewBtn" runat="server" />
<table><tr id="rowTitle" runat="server"></tr></table>
<asp:DropDownList id="lgIsHome" runat="server" />
<asp:DropDownList id="lgGlossaryType" runat="server" />
<asp:Label id="lgState" runat="server" />
<table><tr id="rowList" runat="server"></tr></table>
<table><tr id="rowCombo" runat="server"></tr></table>
<asp:TextBox id="gTitle" runat="server" />
<asp:Label id="curListTypeID" runat="server" />
<asp:Label id="curFilterTypeID" runat="server" />
<asp:TextBox id="gSuggestedFlag" runat="server" />
<bc:DbCombo id="tGlossarys" runat="server" />
<asp:Label id="titlePortalID" runat="server" />
<bc:MessageControl id="theMessage" runat="server" />
<bc:DbCombo id="gGlossary" runat="server" />
<asp:Label id="titleRelease" runat="server" />
<bc:DbCombo id="lgGlossary" runat="server" />
<asp:Panel id="SystemMSG1" runat="server" />
<asp:TextBox id="gWord" runat="server" />
<asp:TextBox id="gDefine" runat="server" />
<uc:GlobalControl id="gGlossaryType" runat="server" />
<asp:CheckBox id="gAutoActive" runat="server" />
<asp:ListBox id="gAlsoSee" runat="server" />
<asp:DropDownList id="gRelease" runat="server" />
<asp:DropDownList id="gTreeItem" runat="server" />
<asp:DropDownList id="TreeIndex" runat="server" AutoPostBack="true" />
<asp:Label id="curlistGlossaryID" runat="server" />
<bc:MessageControl id="theMessage2" runat="server" />
<asp:ListBox id="listGlossaryList" runat="server" />
<asp:Panel id="SystemMSG2" runat="server" />
<asp:ImageButton id="listGlossaryReleaseBtn" runat="server" />
<asp:ImageButton id="listGlossaryAddBtn" runat="server" />
<asp:ImageButton id="listGlossaryEditBtn" runat="server" />
<asp:ImageButton id="listGlossaryDeleteBtn" runat="server" />
<asp:TextBox id="listGlossaryTitle" runat="server" />
<asp:LinkButton id="updatelistGlossary" runat="server" />
<asp:LinkButton id="cancellistGlossary" runat="server" />
<asp:Panel id="EditlistGlossaryPane" runat="server" />
<asp:Label id="curGlossaryID" runat="server" />
<asp:TextBox id="curGlossaryname" runat="server" />
<asp:ListBox id="GlossaryList" runat="server" />
<asp:Label id="gPortalID" runat="server" />
<asp:ImageButton id="GlossaryReleaseBtn" runat="server" />
<asp:ImageButton id="GlossaryEditBtn" runat="server" />
<asp:ImageButton id="GlossaryAddBtn" runat="server" />
<asp:ImageButton id="GlossaryDeleteBtn" runat="server" />
<asp:TextBox id="GlossaryTitle" runat="server" />
<asp:TextBox id="GlossaryWord" runat="server" />
<asp:TextBox id="GlossaryDefine" runat="server" />
<asp:LinkButton id="updateGlossary" runat="server" />
<asp:LinkButton id="cancelGlossary" runat="server" />
<asp:Panel id="EditGlossaryPane" runat="server" />
<table id="tbllistGlossary" runat="server"></table>
<table id="tblGlossary" runat="server"></table>
<asp:HyperLink id="helpImage" runat="server" />
<asp:DropDownList id="PortalList" runat="server" AutoPostBack="true" />
<asp:DropDownList id="itemFilter" runat="server" AutoPostBack="true" />
<table><tr id="rowID" runat="server"></tr></table>
<table><tr id="rowType" runat="server"></tr></table>
<table><tr id="rowRelease" runat="server"></tr></table>
<asp:Label id="curModuleID" runat="server" />
