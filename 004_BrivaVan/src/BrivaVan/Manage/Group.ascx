<%@ Control Inherits="BrivaVan.Manage.Group" %>
<%@ Register TagPrefix="uc" TagName="CssControl" Src="~/beldaVan/Support/CssControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="ImageControl" Src="~/beldaVan/Support/ImageControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="SectionControl" Src="~/beldaVan/Support/SectionControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="PageControl" Src="~/beldaVan/Support/PageControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="GroupPanel" Src="~/Controls/GroupPanel.ascx" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<%@ Register TagPrefix="igtab" Namespace="Infragistics.WebUI.UltraWebTab" Assembly="Infragistics.WebUI.Shared" %>
<asp:ImageButton id="updateGroup" runat="server" />
<asp:ImageButton id="cancelGroup" runat="server" />
<asp:Label id="ItemITitle" runat="server" />
<asp:Label id="lblItemCount" runat="server" />
<asp:Label id="ItemCount" runat="server" />
<asp:Label id="curItemSort" runat="server" />
<asp:Label id="lblNoItem_1" runat="server" />
<asp:ImageButton id="FirstIbutton" runat="server" />
<asp:ImageButton id="PrevIbutton" runat="server" />
<asp:ImageButton id="NextIbutton" runat="server" />
<asp:ImageButton id="LastIbutton" runat="server" />
<asp:ImageButton id="updateItem" runat="server" />
<asp:ImageButton id="cancelItem" runat="server" />
<asp:Label id="pageIndex" runat="server" />
<asp:Label id="pageCount" runat="server" />
<asp:Label id="curGroupID" runat="server" />
<asp:Label id="curItemID" runat="server" />
<table id="tblInfo" runat="server"></table>
<table id="tblGroupList" runat="server"></table>
<table><tr id="IsInfo" runat="server"></tr></table>
<table><tr id="NoInfo" runat="server"></tr></table>
<table id="tblGroupEdit" runat="server"></table>
<table id="tblItemList" runat="server"></table>
<table id="pageItem" runat="server"></table>
<table id="tblItemEdit" runat="server"></table>
<asp:Image id="imgPanel" runat="server" />
<asp:Image id="imgUListing" runat="server" />
<asp:Image id="imgIItem" runat="server" />
<asp:Image id="imgIListing" runat="server" />
<uc:GroupPanel id="gPanel" runat="server" />
<asp:HyperLink id="switchFind" runat="server" />
<asp:HyperLink id="switchFilter" runat="server" />
<asp:Image id="imgFind" runat="server" />
<asp:Image id="imgFilter" runat="server" />
<bc:DbCombo id="tItems" runat="server" />
<asp:DropDownList id="groupLink" runat="server" AutoPostBack="true" />
<asp:Button id="clearGroup" runat="server" />
<asp:DropDownList id="grpSection" runat="server" />
<asp:DropDownList id="itemLink" runat="server" AutoPostBack="true" />
<table id="itemList" runat="server"></table>
<table id="groupList" runat="server"></table>
<bc:MessageControl id="theMessage" runat="server" />
<asp:Panel id="SystemMSG1" runat="server" />
<asp:HyperLink id="showPanel" runat="server" />
<asp:ImageButton id="prevItem" runat="server" />
<asp:ImageButton id="nextItem" runat="server" />
<asp:Label id="noGroup" runat="server" />
<asp:ImageButton id="addGroup" runat="server" />
<asp:Label id="lblPageCount" runat="server" />
<asp:Label id="RecordCount" runat="server" />
<asp:Label id="curSort" runat="server" />
<asp:Label id="lblNoRecords_1" runat="server" />
<asp:DataGrid id="EnumGrid" runat="server" AllowSorting="true" />
<asp:DropDownList id="ps" runat="server" />
<asp:LinkButton id="updatebutton" runat="server" />
<asp:DropDownList id="grpFilter" runat="server" />
<asp:LinkButton id="filterbutton" runat="server" />
<table id="tablePanel" runat="server"></table>
<igtab:UltraWebTab id="tabGroup" runat="server">
 <Tabs>
  <igtab:Tab Key="Tab1" Text="Tab1"><ContentTemplate>
   <asp:CheckBox id="gShowHeader" runat="server" />
   <asp:CheckBox id="gShowImage" runat="server" />
   <asp:CheckBox id="gAutoActivate" runat="server" />
   <asp:TextBox id="gCellPadding" runat="server" />
   <asp:TextBox id="gCellSpacing" runat="server" />
   <uc:CssControl id="gCssHighlight" runat="server" />
   <uc:CssControl id="gAltColor1" runat="server" />
   <uc:CssControl id="gAltColor2" runat="server" />
   <uc:CssControl id="gCssName" runat="server" />
   <uc:CssControl id="gCssDesc" runat="server" />
   <uc:CssControl id="gCssImage" runat="server" />
   <asp:TextBox id="gNameField" runat="server" />
   <asp:TextBox id="gNameWidth" runat="server" />
   <asp:TextBox id="gDescField" runat="server" />
   <asp:TextBox id="gDescWidth" runat="server" />
   <uc:ImageControl id="gIcon" runat="server" />
   <asp:DropDownList id="gPortalID" runat="server" />
   <uc:ImageControl id="gImgName" runat="server" />
   <uc:SectionControl id="gSelectType" runat="server" />
   <asp:TextBox id="gIName" runat="server" />
   <asp:CheckBoxList id="gViewRoles" runat="server" />
   <asp:DropDownList id="gGroupSections" runat="server" />
   <asp:CheckBox id="gGroupElements" runat="server" />
   <asp:TextBox id="gDescription" runat="server" />
   <asp:CheckBox id="gShowTitle" runat="server" />
   <asp:CheckBox id="gShowDescription" runat="server" />
   <asp:TextBox id="gNumElements" runat="server" />
   <asp:CheckBox id="gShowPaging" runat="server" />
   <asp:TextBox id="gTitle" runat="server" />
   <asp:Label id="gSort" runat="server" />
   <asp:DropDownList id="gRelease" runat="server" />
  </ContentTemplate></igtab:Tab>
 </Tabs>
</igtab:UltraWebTab>
<bc:MessageControl id="theMessage2" runat="server" />
<asp:Panel id="SystemMSG2" runat="server" />
<asp:HyperLink id="showItemListing" runat="server" />
<div id="PageOptions" runat="server"></div>
<asp:ImageButton id="Lastbutton" runat="server" />
<asp:ImageButton id="Nextbutton" runat="server" />
<asp:ImageButton id="Prevbutton" runat="server" />
<asp:ImageButton id="Firstbutton" runat="server" />
<asp:LinkButton id="updateIbutton" runat="server" />
<asp:DropDownList id="psItem" runat="server" />
<asp:ImageButton id="addItem" runat="server" />
<asp:HyperLink id="showIItemListing" runat="server" />
<asp:HyperLink id="showGroupListing" runat="server" />
<asp:DataGrid id="ItemGrid" runat="server" AutoGenerateColumns="false" AllowSorting="true">
 <Columns><asp:TemplateColumn><ItemTemplate>
  <asp:HyperLink id="iSelect" runat="server" />
  <asp:Label id="iStatus" runat="server" />
  <asp:Label id="iSection" runat="server" />
  <asp:Label id="iTitle" runat="server" />
  <asp:HyperLink id="iLinkTo" runat="server" />
  <asp:ImageButton id="iEdit" runat="server" />
  <asp:ImageButton id="iLink" runat="server" />
  <asp:ImageButton id="iDelete" runat="server" />
  <asp:ImageButton id="iUp" runat="server" />
  <asp:ImageButton id="iDown" runat="server" />
 </ItemTemplate></asp:TemplateColumn></Columns>
</asp:DataGrid>
<igtab:UltraWebTab id="tabItem" runat="server">
 <Tabs>
  <igtab:Tab Key="Tab1" Text="Tab1"><ContentTemplate>
   <uc:CssControl id="iHighlightCSS" runat="server" />
   <uc:CssControl id="iCssName" runat="server" />
   <uc:CssControl id="iCssDesc" runat="server" />
   <uc:CssControl id="iCssImage" runat="server" />
   <asp:TextBox id="iAppendVars" runat="server" />
   <uc:ImageControl id="iIcon" runat="server" />
   <uc:SectionControl id="iSelectType" runat="server" />
   <uc:PageControl id="iPageSelect" runat="server" />
   <asp:TextBox id="iShortTitle" runat="server" />
   <asp:Label id="iSort" runat="server" />
   <asp:DropDownList id="iRelease" runat="server" />
   <asp:TextBox id="iURL" runat="server" />
   <asp:TextBox id="iDescription" runat="server" />
  </ContentTemplate></igtab:Tab>
 </Tabs>
</igtab:UltraWebTab>
