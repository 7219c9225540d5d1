<%@ Control Inherits="BrivaVan.EditMods.EditGroup" %>
<%@ Register TagPrefix="igtab" Namespace="Infragistics.WebUI.UltraWebTab" Assembly="Infragistics.WebUI.Shared" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<%@ Register TagPrefix="uc" TagName="CssControl" Src="~/beldaVan/Support/CssControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="ImageControl" Src="~/beldaVan/Support/ImageControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="SectionControl" Src="~/beldaVan/Support/SectionControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="PageControl" Src="~/beldaVan/Support/PageControl.ascx" %>
<asp:Label id="Label1" runat="server" />
<asp:Label id="Label2" runat="server" />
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
   <asp:TextBox id="gTitle" runat="server" />
   <uc:ImageControl id="gIcon" runat="server" />
   <uc:ImageControl id="gImgName" runat="server" />
   <uc:SectionControl id="gSelectType" runat="server" />
   <asp:Label id="gPortalID" runat="server" />
   <asp:TextBox id="gIName" runat="server" />
   <asp:CheckBoxList id="gViewRoles" runat="server" />
   <asp:DropDownList id="gGroupSections" runat="server" />
   <asp:CheckBox id="gGroupElements" runat="server" />
   <asp:TextBox id="gNameField" runat="server" />
   <asp:TextBox id="gNameWidth" runat="server" />
   <asp:CheckBox id="gShowTitle" runat="server" />
   <asp:TextBox id="gDescField" runat="server" />
   <asp:TextBox id="gDescWidth" runat="server" />
   <asp:CheckBox id="gShowDescription" runat="server" />
   <asp:TextBox id="gNumElements" runat="server" />
   <asp:CheckBox id="gShowPaging" runat="server" />
   <asp:TextBox id="gSort" runat="server" />
   <asp:DropDownList id="gRelease" runat="server" />
   <asp:TextBox id="gDescription" runat="server" />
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
  <asp:Label id="eStatus" runat="server" />
  <asp:Label id="eType" runat="server" />
  <asp:Label id="eItem" runat="server" />
  <asp:LinkButton id="eTitle" runat="server" />
  <asp:Label id="eShowTitle" runat="server" />
  <asp:Label id="eDate" runat="server" />
  <asp:Label id="eShowDesc" runat="server" />
  <asp:LinkButton id="eDelete" runat="server" />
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
<table id="tblTable" runat="server"></table>
<asp:HyperLink id="helpImage" runat="server" />
<bc:MessageControl id="theMessage" runat="server" />
<asp:Panel id="SystemMSG1" runat="server" />
<asp:Label id="curModuleID" runat="server" />
<asp:Label id="curGroupID" runat="server" />
<asp:DropDownList id="PortalList" runat="server" AutoPostBack="true" />
<asp:DropDownList id="SectionList" runat="server" AutoPostBack="true" />
<asp:Label id="tGroupID" runat="server" />
<asp:Label id="tGroupType" runat="server" />
<asp:Label id="tGroupTitle" runat="server" />
<asp:Label id="tGroupRelease" runat="server" />
<asp:ImageButton id="GroupUpBtn" runat="server" />
<asp:ImageButton id="GroupDownBtn" runat="server" />
<asp:ImageButton id="GroupViewBtn" runat="server" />
<asp:ImageButton id="GroupReleaseBtn" runat="server" />
<asp:ImageButton id="GroupEditBtn" runat="server" />
<asp:ImageButton id="GroupAddBtn" runat="server" />
<asp:ImageButton id="GroupDeleteBtn" runat="server" />
<asp:Label id="GroupCount" runat="server" />
<bc:DbCombo id="GroupList" runat="server" />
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
<asp:LinkButton id="updateGroup" runat="server" />
<asp:LinkButton id="cancelGroup" runat="server" />
<asp:Panel id="EditGroupPane" runat="server" />
<asp:Label id="curGroupItemID" runat="server" />
<asp:TextBox id="curGroupItemName" runat="server" />
<asp:ListBox id="GroupItemList" runat="server" />
<asp:ImageButton id="GroupItemUpBtn" runat="server" />
<asp:ImageButton id="GroupItemDownBtn" runat="server" />
<asp:ImageButton id="GroupItemReleaseBtn" runat="server" />
<asp:ImageButton id="GroupItemEditBtn" runat="server" />
<asp:ImageButton id="GroupItemAddBtn" runat="server" />
<asp:ImageButton id="GroupItemDeleteBtn" runat="server" />
<asp:LinkButton id="updateGroupItem" runat="server" />
<asp:LinkButton id="cancelGroupItem" runat="server" />
<asp:Panel id="EditGroupItemPane" runat="server" />
<bc:MessageControl id="theMessage2" runat="server" />
<asp:Panel id="SystemMSG2" runat="server" />
<table id="tblGroupItem" runat="server"></table>
<table id="tblGroup" runat="server"></table>
