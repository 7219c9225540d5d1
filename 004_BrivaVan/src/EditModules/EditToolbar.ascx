<%@ Control Inherits="BrivaVan.EditMods.EditToolbar" %>
<%@ Register TagPrefix="uc" TagName="CssControl" Src="~/beldaVan/Support/CssControl.ascx" %>
<%@ Register TagPrefix="igtab" Namespace="Infragistics.WebUI.UltraWebTab" Assembly="Infragistics.WebUI.Shared" %>
<%@ Register TagPrefix="uc" TagName="EditorControl" Src="~/beldaVan/Support/EditorControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="ColorControl" Src="~/beldaVan/Support/ColorControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="ImageControl" Src="~/beldaVan/Support/ImageControl.ascx" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<%@ Register TagPrefix="uc" TagName="SectionControl" Src="~/beldaVan/Support/SectionControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="PageControl" Src="~/beldaVan/Support/PageControl.ascx" %>
<%@ Register TagPrefix="menu" Namespace="ALSARO.WebControls.Navigation" Assembly="ALSARO.WebControls.Navigation" %>
<igtab:UltraWebTab id="tabItem" runat="server">
 <Tabs>
  <igtab:Tab Key="Tab1" Text="Tab1"><ContentTemplate>
   <asp:TextBox id="msiName" runat="server" />
   <asp:Button id="setSubTitle" runat="server" />
   <uc:EditorControl id="msHTML" runat="server" />
   <uc:ImageControl id="msiLIconOver" runat="server" />
   <uc:ImageControl id="msiRIcon" runat="server" />
   <uc:ImageControl id="msiRIconDown" runat="server" />
   <uc:ImageControl id="msiRIconOver" runat="server" />
   <uc:ImageControl id="msiSImage" runat="server" />
   <uc:ImageControl id="msiSImageDown" runat="server" />
   <uc:ImageControl id="msiSImageOver" runat="server" />
   <uc:ImageControl id="msiSLIcon" runat="server" />
   <uc:ImageControl id="msiSLIconDown" runat="server" />
   <uc:ImageControl id="msiSLIconOver" runat="server" />
   <uc:ImageControl id="msiSRIcon" runat="server" />
   <uc:ImageControl id="msiSRIconDown" runat="server" />
   <uc:ImageControl id="msiSRIconOver" runat="server" />
   <asp:DropDownList id="msRelease" runat="server" />
   <asp:CheckBoxList id="Checkboxlist1" runat="server" />
   <asp:TextBox id="msiID" runat="server" />
   <asp:DropDownList id="msiItemType" runat="server" />
   <asp:TextBox id="msiItemShortcut" runat="server" />
   <uc:CssControl id="msiCss" runat="server" />
   <uc:CssControl id="msiCssDown" runat="server" />
   <uc:CssControl id="msiCssOver" runat="server" />
   <asp:TextBox id="msiAlt" runat="server" />
   <asp:TextBox id="msiLIconWidth" runat="server" />
   <asp:TextBox id="msiLIconHeight" runat="server" />
   <asp:TextBox id="msiRIconWidth" runat="server" />
   <asp:TextBox id="msiRIconHeight" runat="server" />
   <asp:CheckBox id="msiCausesValidation" runat="server" />
   <asp:TextBox id="msiClientSideOnClick" runat="server" />
   <asp:TextBox id="msiHeight" runat="server" />
   <asp:TextBox id="msiWidth" runat="server" />
   <uc:CssControl id="msiSCss" runat="server" />
   <uc:CssControl id="msiSCssDown" runat="server" />
   <uc:CssControl id="msiSCssOver" runat="server" />
   <asp:TextBox id="msiURLTarget" runat="server" />
   <asp:DropDownList id="msEnableCount" runat="server" />
   <asp:TextBox id="msspCountType" runat="server" />
   <asp:TextBox id="msAppendVars" runat="server" />
   <asp:DropDownList id="msParentNode" runat="server" />
   <uc:SectionControl id="msSelectType" runat="server" />
   <uc:PageControl id="msPageType" runat="server" />
   <uc:ImageControl id="msiImage" runat="server" />
   <uc:ImageControl id="msiImageDown" runat="server" />
   <uc:ImageControl id="msiImageOver" runat="server" />
   <uc:ImageControl id="msiLIcon" runat="server" />
   <uc:ImageControl id="msiLIconDown" runat="server" />
   <asp:TextBox id="msTitle" runat="server" />
   <asp:Label id="msSortOrder" runat="server" />
   <asp:DropDownList id="msiTextAlign" runat="server" />
   <asp:TextBox id="msiShortcut" runat="server" />
   <asp:TextBox id="msSearchText" runat="server" />
   <asp:CheckBox id="msShowTitle" runat="server" />
   <asp:CheckBox id="msShowImage" runat="server" />
   <asp:CheckBox id="msNoWrap" runat="server" />
   <asp:CheckBox id="msIsDisabled" runat="server" />
   <asp:DropDownList id="msRequireLogin" runat="server" />
   <asp:DropDownList id="msSelected" runat="server" />
  </ContentTemplate></igtab:Tab>
 </Tabs>
</igtab:UltraWebTab>
<asp:ImageButton id="ToolBarCopyBtn" runat="server" />
<asp:ImageButton id="ToolBarEditBtn" runat="server" />
<asp:ImageButton id="ToolSubItemStylesBtn" runat="server" />
<asp:ImageButton id="ToolItemStylesBtn" runat="server" />
<igtab:UltraWebTab id="tabTool" runat="server">
 <Tabs>
  <igtab:Tab Key="Tab1" Text="Tab1"><ContentTemplate>
   <uc:EditorControl id="miHTML" runat="server" />
   <asp:TextBox id="miiName" runat="server" />
   <asp:Button id="setTitle" runat="server" />
   <uc:SectionControl id="miSelectType" runat="server" />
   <uc:PageControl id="miPageType" runat="server" />
   <uc:ImageControl id="miiImage" runat="server" />
   <uc:ImageControl id="miiImageDown" runat="server" />
   <uc:ImageControl id="miiImageOver" runat="server" />
   <uc:ImageControl id="miiLIcon" runat="server" />
   <uc:ImageControl id="miiLIconDown" runat="server" />
   <uc:ImageControl id="miiLIconOver" runat="server" />
   <uc:ImageControl id="miiRIcon" runat="server" />
   <uc:ImageControl id="miiRIconDown" runat="server" />
   <uc:ImageControl id="miiRIconOver" runat="server" />
   <uc:ImageControl id="miiSImage" runat="server" />
   <uc:ImageControl id="miiSImageDown" runat="server" />
   <uc:ImageControl id="miiSImageOver" runat="server" />
   <uc:ImageControl id="miiSLIcon" runat="server" />
   <uc:ImageControl id="miiSLIconDown" runat="server" />
   <uc:ImageControl id="miiSLIconOver" runat="server" />
   <uc:ImageControl id="miiSRIcon" runat="server" />
   <uc:ImageControl id="miiSRIconDown" runat="server" />
   <uc:ImageControl id="miiSRIconOver" runat="server" />
   <asp:TextBox id="miTitle" runat="server" />
   <asp:Label id="miSortOrder" runat="server" />
   <asp:DropDownList id="miiTextAlign" runat="server" />
   <asp:TextBox id="miiShortcut" runat="server" />
   <asp:TextBox id="miSearchText" runat="server" />
   <asp:CheckBox id="miShowTitle" runat="server" />
   <asp:CheckBox id="miShowImage" runat="server" />
   <asp:CheckBox id="miNoWrap" runat="server" />
   <asp:CheckBox id="miIsDisabled" runat="server" />
   <asp:DropDownList id="miRequireLogin" runat="server" />
   <asp:DropDownList id="miSelected" runat="server" />
   <asp:DropDownList id="miRelease" runat="server" />
   <asp:CheckBoxList id="mViewRoles" runat="server" />
   <asp:TextBox id="miGroupID" runat="server" />
   <uc:CssControl id="migCss" runat="server" />
   <uc:CssControl id="migSelectedCss" runat="server" />
   <asp:TextBox id="migItemSpacing" runat="server" />
   <asp:TextBox id="migHeight" runat="server" />
   <asp:TextBox id="migWidth" runat="server" />
   <asp:TextBox id="miiID" runat="server" />
   <asp:DropDownList id="miiItemType" runat="server" />
   <asp:TextBox id="miiItemShortcut" runat="server" />
   <uc:CssControl id="miiCss" runat="server" />
   <uc:CssControl id="miiCssDown" runat="server" />
   <uc:CssControl id="miiCssOver" runat="server" />
   <asp:TextBox id="miiAlt" runat="server" />
   <asp:TextBox id="miiLIconWidth" runat="server" />
   <asp:TextBox id="miiLIconHeight" runat="server" />
   <asp:TextBox id="miiRIconWidth" runat="server" />
   <asp:TextBox id="miiRIconHeight" runat="server" />
   <asp:CheckBox id="miiCausesValidation" runat="server" />
   <asp:TextBox id="miiClientSideOnClick" runat="server" />
   <asp:TextBox id="miiHeight" runat="server" />
   <asp:TextBox id="miiWidth" runat="server" />
   <uc:CssControl id="miiSCss" runat="server" />
   <uc:CssControl id="miiSCssDown" runat="server" />
   <uc:CssControl id="miiSCssOver" runat="server" />
   <asp:TextBox id="miiURLTarget" runat="server" />
   <asp:DropDownList id="miEnableCount" runat="server" />
   <asp:TextBox id="mispCountType" runat="server" />
   <asp:TextBox id="miAppendVars" runat="server" />
  </ContentTemplate></igtab:Tab>
 </Tabs>
</igtab:UltraWebTab>
<igtab:UltraWebTab id="tabList" runat="server">
 <Tabs>
  <igtab:Tab Key="Tab1" Text="Tab1"><ContentTemplate>
   <asp:TextBox id="mbDefaultTarget" runat="server" />
   <asp:TextBox id="mbDefaultItemSpacing" runat="server" />
   <uc:CssControl id="mbDefaultISelectCssOver" runat="server" />
   <uc:CssControl id="mbDefaultISelectCssDown" runat="server" />
   <uc:CssControl id="mbDefaultISelectCss" runat="server" />
   <uc:CssControl id="mbDefaultItemCssOver" runat="server" />
   <uc:CssControl id="mbDefaultItemCssDown" runat="server" />
   <uc:CssControl id="mbDefaultItemCss" runat="server" />
   <uc:CssControl id="mbDefaultGroupSelectedCss" runat="server" />
   <uc:CssControl id="mbDefaultGroupCss" runat="server" />
   <uc:CssControl id="mbDefaultISelectedCssOver" runat="server" />
   <uc:CssControl id="mbDefaultISelectedCssDown" runat="server" />
   <asp:TextBox id="mbShadowOffset" runat="server" />
   <asp:CheckBox id="mbShadowEnabled" runat="server" />
   <uc:ColorControl id="mbShadowColor" runat="server" />
   <asp:TextBox id="mbOffsetY" runat="server" />
   <asp:TextBox id="mbOffsetX" runat="server" />
   <asp:DropDownList id="mbMenuStyle" runat="server" />
   <asp:TextBox id="mbMenuData" runat="server" />
   <asp:CheckBox id="mbIsMovable" runat="server" />
   <asp:CheckBox id="mbIsContextMenu" runat="server" />
   <asp:CheckBox id="mbHighlightSelectedPath" runat="server" />
   <asp:CheckBox id="mbHighlightExpandPath" runat="server" />
   <asp:CheckBox id="mbHideSelectElements" runat="server" />
   <asp:TextBox id="mbWidth" runat="server" />
   <asp:TextBox id="mbHeight" runat="server" />
   <asp:TextBox id="mbFloatingOffsetY" runat="server" />
   <asp:TextBox id="mbFloatingOffsetX" runat="server" />
   <asp:DropDownList id="mbFloatingAlignment" runat="server" />
   <asp:CheckBox id="mbCauseValidation" runat="server" />
   <asp:DropDownList id="mbAlignment" runat="server" />
   <asp:DropDownList id="tbRelease" runat="server" />
   <asp:DropDownList id="tbPortalID" runat="server" />
   <asp:TextBox id="mbTitle" runat="server" />
   <asp:TextBox id="tbAppendVars" runat="server" />
   <uc:CssControl id="mbCss" runat="server" />
  </ContentTemplate></igtab:Tab>
 </Tabs>
</igtab:UltraWebTab>
<asp:CheckBox id="displayTabs" runat="server" AutoPostBack="true" />
<asp:CheckBox id="displaySubItems" runat="server" AutoPostBack="true" />
<asp:Label id="curToolBarID" runat="server" />
<asp:ListBox id="ToolBarList" runat="server" />
<asp:ImageButton id="ToolBarReleaseBtn" runat="server" />
<asp:ImageButton id="ToolBarAddBtn" runat="server" />
<asp:ImageButton id="ToolBarDeleteBtn" runat="server" />
<asp:LinkButton id="updateToolBar" runat="server" />
<asp:LinkButton id="cancelToolBar" runat="server" />
<asp:Panel id="EditToolBarPane" runat="server" />
<asp:Label id="curToolItemID" runat="server" />
<asp:DropDownList id="curToolItem" runat="server" AutoPostBack="true" />
<asp:Label id="tbSort" runat="server" />
<asp:Label id="tbModuleID" runat="server" />
<asp:DropDownList id="PortalList" runat="server" AutoPostBack="true" />
<asp:HyperLink id="helpImage" runat="server" />
<asp:Label id="curModuleID" runat="server" />
<asp:Label id="titlePortalID" runat="server" />
<asp:Label id="titleRelease" runat="server" />
<asp:Panel id="SystemMSG1" runat="server" />
<bc:MessageControl id="theMessage" runat="server" />
<asp:LinkButton id="updateToolSubItem" runat="server" />
<asp:LinkButton id="cancelToolSubItem" runat="server" />
<asp:Panel id="EditToolSubItemPane" runat="server" />
<bc:MessageControl id="theMessage2" runat="server" />
<asp:Panel id="SystemMSG2" runat="server" />
<asp:Label id="previewName" runat="server" />
<asp:Label id="blankMessage" runat="server" />
<asp:Label id="lblNoPreview" runat="server" />
<asp:Label id="lblPageCount" runat="server" />
<asp:Label id="RecordCount" runat="server" />
<asp:Label id="curSort" runat="server" />
<asp:Label id="lblNoRecords_1" runat="server" />
<asp:HyperLink id="lblNoRecords_2" runat="server" />
<asp:DataGrid id="EnumGrid" runat="server" AllowSorting="true" />
<asp:DropDownList id="ps" runat="server" />
<asp:LinkButton id="updatebutton" runat="server" />
<asp:LinkButton id="Firstbutton" runat="server" />
<asp:LinkButton id="Prevbutton" runat="server" />
<asp:LinkButton id="Nextbutton" runat="server" />
<asp:LinkButton id="Lastbutton" runat="server" />
<table id="tblToolBar" runat="server"></table>
<table id="tblToolItem" runat="server"></table>
<table id="tblToolSubItem" runat="server"></table>
<table id="PageOptions" runat="server"></table>
<menu:ASPnetMenu id="Level1Tabs" runat="server" />
<menu:ASPnetMenu id="Level2Tabs" runat="server" />
<asp:ListBox id="ToolItemList" runat="server" />
<asp:ImageButton id="ToolItemUpBtn" runat="server" />
<asp:ImageButton id="ToolItemDownBtn" runat="server" />
<asp:ImageButton id="ToolItemReleaseBtn" runat="server" />
<asp:ImageButton id="ToolItemEditBtn" runat="server" />
<asp:ImageButton id="ToolItemAddBtn" runat="server" />
<asp:ImageButton id="ToolItemDeleteBtn" runat="server" />
<asp:LinkButton id="updateToolItem" runat="server" />
<asp:LinkButton id="cancelToolItem" runat="server" />
<asp:Panel id="EditToolItemPane" runat="server" />
<asp:Label id="curToolSubItemID" runat="server" />
<asp:DropDownList id="curToolSubItem" runat="server" AutoPostBack="true" />
<asp:ListBox id="ToolSubItemList" runat="server" />
<asp:ImageButton id="ToolSubItemUpBtn" runat="server" />
<asp:ImageButton id="ToolSubItemDownBtn" runat="server" />
<asp:ImageButton id="ToolSubItemReleaseBtn" runat="server" />
<asp:ImageButton id="ToolSubItemEditBtn" runat="server" />
<asp:ImageButton id="ToolSubItemAddBtn" runat="server" />
<asp:ImageButton id="ToolSubItemDeleteBtn" runat="server" />
