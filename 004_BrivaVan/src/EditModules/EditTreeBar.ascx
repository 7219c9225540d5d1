<%@ Control Inherits="BrivaVan.EditMods.EditTreeBar" %>
<%@ Register TagPrefix="igtab" Namespace="Infragistics.WebUI.UltraWebTab" Assembly="Infragistics.WebUI.Shared" %>
<%@ Register TagPrefix="uc" TagName="PageControl" Src="~/beldaVan/Support/PageControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="ImageControl" Src="~/beldaVan/Support/ImageControl.ascx" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<%@ Register TagPrefix="uc" TagName="CssControl" Src="~/beldaVan/Support/CssControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="GlobalControl" Src="~/beldaVan/Support/GlobalControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="SectionControl" Src="~/beldaVan/Support/SectionControl.ascx" %>
<asp:DropDownList id="previewPortal" runat="server" />
<asp:ImageButton id="TreeBarCopyBtn" runat="server" />
<igtab:UltraWebTab id="tabList" runat="server">
 <Tabs>
  <igtab:Tab Key="Tab1" Text="Tab1"><ContentTemplate>
   <uc:PageControl id="tbPageType" runat="server" />
   <uc:ImageControl id="tbNodeIcon" runat="server" />
   <uc:ImageControl id="tbNodeClose" runat="server" />
   <uc:ImageControl id="tbNodeOpen" runat="server" />
   <uc:ImageControl id="tbNodePlus" runat="server" />
   <uc:ImageControl id="tbNodeMinus" runat="server" />
   <uc:ImageControl id="tbNodeSpace" runat="server" />
   <uc:ImageControl id="tbNodeLinkSpace" runat="server" />
   <asp:TextBox id="tbKeyValue" runat="server" />
   <asp:DropDownList id="tbStartNode" runat="server" />
   <asp:TextBox id="tbTitle" runat="server" />
   <asp:DropDownList id="tbPortalID" runat="server" />
   <asp:Label id="tbSort" runat="server" />
   <asp:Label id="tbRelease" runat="server" />
   <uc:CssControl id="tbcssClass" runat="server" />
   <uc:GlobalControl id="tbTreeType" runat="server" />
   <uc:GlobalControl id="tbFilterType" runat="server" />
   <asp:TextBox id="tbtWidth" runat="server" />
   <asp:CheckBox id="tbShowTitle" runat="server" />
   <asp:CheckBox id="tbShowFilter" runat="server" />
   <asp:CheckBox id="tbUseMatch" runat="server" />
   <asp:CheckBox id="tbExpandAll" runat="server" />
   <asp:CheckBox id="tbIsMaster" runat="server" />
   <asp:TextBox id="tbAppendVars" runat="server" />
  </ContentTemplate></igtab:Tab>
 </Tabs>
</igtab:UltraWebTab>
<igtab:UltraWebTab id="tabItem" runat="server">
 <Tabs>
  <igtab:Tab Key="Tab1" Text="Tab1"><ContentTemplate>
   <asp:CheckBoxList id="mViewRoles" runat="server" />
   <uc:ImageControl id="tiNodeIcon" runat="server" />
   <uc:ImageControl id="tiNodeClose" runat="server" />
   <uc:ImageControl id="tiNodeOpen" runat="server" />
   <asp:DropDownList id="tiEnableCount" runat="server" />
   <asp:TextBox id="tispCountType" runat="server" />
   <asp:TextBox id="tiTitle" runat="server" />
   <asp:DropDownList id="tiPortalID" runat="server" />
   <asp:DropDownList id="tiRelease" runat="server" />
   <asp:Label id="tiSortOrder" runat="server" />
   <uc:GlobalControl id="tiFilterType" runat="server" />
   <asp:TextBox id="tiAppendVars" runat="server" />
   <asp:DropDownList id="tiSelected" runat="server" />
   <asp:DropDownList id="tiTreeTops" runat="server" />
   <asp:DropDownList id="tiParentNode" runat="server" />
   <uc:SectionControl id="ccSelectType" runat="server" />
   <uc:PageControl id="ccPageType" runat="server" />
  </ContentTemplate></igtab:Tab>
 </Tabs>
</igtab:UltraWebTab>
<asp:DropDownList id="curTreeBar" runat="server" AutoPostBack="true" />
<asp:Label id="lblPageCount" runat="server" />
<asp:Label id="RecordCount" runat="server" />
<asp:Label id="curSort" runat="server" />
<asp:Label id="lblNoRecords_1" runat="server" />
<asp:HyperLink id="lblNoRecords_2" runat="server" />
<asp:DataGrid id="EnumGrid" runat="server" AutoGenerateColumns="false" AllowSorting="true">
 <Columns><asp:TemplateColumn><ItemTemplate>
  <asp:Label id="eStatus" runat="server" />
  <asp:LinkButton id="eTitle" runat="server" />
  <asp:Label id="eMaster" runat="server" />
  <asp:Label id="eMatch" runat="server" />
  <asp:Label id="eExpand" runat="server" />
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
<asp:DropDownList id="TreePortal" runat="server" AutoPostBack="true" />
<asp:Label id="curTreeType" runat="server" />
<asp:Label id="curStartItemID" runat="server" />
<asp:Label id="tiNodeTypeID" runat="server" />
<asp:Label id="curSelect" runat="server" />
<asp:Label id="previewName" runat="server" />
<asp:Label id="blankMessage" runat="server" />
<asp:Label id="lblNoPreview" runat="server" />
<asp:HyperLink id="helpImage" runat="server" />
<bc:MessageControl id="theMessage" runat="server" />
<asp:Panel id="SystemMSG1" runat="server" />
<asp:Label id="curModuleID" runat="server" />
<asp:ListBox id="TreeBarList" runat="server" />
<asp:ImageButton id="TreeBarReleaseBtn" runat="server" />
<asp:ImageButton id="TreeBarAddBtn" runat="server" />
<asp:ImageButton id="TreeBarEditBtn" runat="server" />
<asp:ImageButton id="TreeBarDeleteBtn" runat="server" />
<asp:Label id="tbModuleID" runat="server" />
<asp:TextBox id="glKeyValue" runat="server" />
<asp:LinkButton id="updateTreeBar" runat="server" />
<asp:LinkButton id="cancelTreeBar" runat="server" />
<asp:Panel id="EditTreeBarPane" runat="server" />
<asp:TextBox id="curTreeItemName" runat="server" />
<asp:DropDownList id="TreeIndex" runat="server" AutoPostBack="true" />
<asp:ListBox id="TreeItemList" runat="server" />
<asp:ImageButton id="TreeItemUpBtn" runat="server" />
<asp:ImageButton id="TreeItemDownBtn" runat="server" />
<asp:ImageButton id="TreeItemReleaseBtn" runat="server" />
<asp:ImageButton id="TreeItemEditBtn" runat="server" />
<asp:ImageButton id="TreeItemClearBtn" runat="server" />
<asp:ImageButton id="TreeItemAddBtn" runat="server" />
<asp:ImageButton id="TreeItemDeleteBtn" runat="server" />
<asp:Label id="tiTreeType" runat="server" />
<asp:DropDownList id="PortalList" runat="server" />
<asp:ListBox id="lstTabs" runat="server" />
<asp:ListBox id="lstPages" runat="server" />
<asp:LinkButton id="updateTreeItem" runat="server" />
<asp:LinkButton id="cancelTreeItem" runat="server" />
<asp:Panel id="EditTreeItemPane" runat="server" />
<bc:MessageControl id="theMessage2" runat="server" />
<asp:Panel id="SystemMSG2" runat="server" />
<table id="tblTreeBar" runat="server"></table>
<table id="tblTreeItem" runat="server"></table>
<bc:TreeControl id="TreeNav" runat="server" />
