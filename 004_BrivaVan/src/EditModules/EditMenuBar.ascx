<%@ Control Inherits="BrivaVan.EditMods.EditMenuBar" %>
<%@ Register TagPrefix="uc" TagName="ImageControl" Src="~/beldaVan/Support/ImageControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="PageControl" Src="~/beldaVan/Support/PageControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="SectionControl" Src="~/beldaVan/Support/SectionControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="CssControl" Src="~/beldaVan/Support/CssControl.ascx" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<%@ Register TagPrefix="igtab" Namespace="Infragistics.WebUI.UltraWebTab" Assembly="Infragistics.WebUI.Shared" %>
<%@ Register TagPrefix="uc" TagName="EditorControl" Src="~/beldaVan/Support/EditorControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="ColorControl" Src="~/beldaVan/Support/ColorControl.ascx" %>
<%@ Register TagPrefix="menu" Namespace="ALSARO.WebControls.Navigation" Assembly="ALSARO.WebControls.Navigation" %>
<asp:Label id="previewName" runat="server" />
<table id="tblMenuItem" runat="server"></table>
<table id="tblMenuBar" runat="server"></table>
<asp:Panel id="EditMenuItemPane" runat="server" />
<asp:LinkButton id="cancelMenuItem" runat="server" />
<asp:LinkButton id="updateMenuItem" runat="server" />
<asp:Label id="lblPageCount" runat="server" />
<asp:ImageButton id="MenuItemDeleteBtn" runat="server" />
<asp:ImageButton id="MenuItemAddBtn" runat="server" />
<asp:Label id="blankMessage" runat="server" />
<asp:Label id="RecordCount" runat="server" />
<asp:Label id="curModuleID" runat="server" />
<asp:ImageButton id="MenuItemEditBtn" runat="server" />
<asp:ImageButton id="MenuItemReleaseBtn" runat="server" />
<asp:ImageButton id="MenuItemDownBtn" runat="server" />
<asp:ImageButton id="MenuItemUpBtn" runat="server" />
<asp:ListBox id="MenuItemList" runat="server" />
<asp:DropDownList id="MenuIndex" runat="server" AutoPostBack="true" />
<asp:Label id="curSelect" runat="server" />
<asp:Label id="lblNoPreview" runat="server" />
<asp:Label id="lblNoRecords_1" runat="server" />
<asp:TextBox id="curMenuItemName" runat="server" />
<asp:Label id="curStartItemID" runat="server" />
<asp:Label id="curMenuItemID" runat="server" />
<asp:Panel id="EditMenuBarPane" runat="server" />
<asp:LinkButton id="cancelMenuBar" runat="server" />
<asp:LinkButton id="updateMenuBar" runat="server" />
<asp:HyperLink id="lblNoRecords_2" runat="server" />
<asp:DropDownList id="ps" runat="server" />
<asp:LinkButton id="updatebutton" runat="server" />
<asp:LinkButton id="Firstbutton" runat="server" />
<asp:LinkButton id="Prevbutton" runat="server" />
<bc:MessageControl id="theMessage" runat="server" />
<asp:Panel id="SystemMSG1" runat="server" />
<asp:Label id="curSort" runat="server" />
<asp:DataGrid id="EnumGrid" runat="server" AutoGenerateColumns="false" AllowSorting="true">
 <Columns><asp:TemplateColumn><ItemTemplate>
  <asp:Label id="eStatus" runat="server" />
  <asp:Label id="eMode" runat="server" />
  <asp:LinkButton id="eTitle" runat="server" />
  <asp:Label id="eDock" runat="server" />
  <asp:Label id="eEffect" runat="server" />
  <asp:LinkButton id="eDelete" runat="server" />
  <asp:Label id="eDate" runat="server" />
 </ItemTemplate></asp:TemplateColumn></Columns>
</asp:DataGrid>
<asp:LinkButton id="Nextbutton" runat="server" />
<asp:LinkButton id="Lastbutton" runat="server" />
<div id="PageOptions" runat="server"></div>
<asp:LinkButton id="filterbutton" runat="server" />
<igtab:UltraWebTab id="tabList" runat="server">
 <Tabs>
  <igtab:Tab Key="Tab1" Text="Tab1"><ContentTemplate>
   <asp:DropDownList id="tbStartNode" runat="server" />
   <asp:TextBox id="tbAppendVars" runat="server" />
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
   <uc:CssControl id="mbDefaultIChildSelectedCss" runat="server" />
   <uc:CssControl id="mbCss" runat="server" />
   <uc:CssControl id="mbDefaultIChildExpandedCss" runat="server" />
   <uc:CssControl id="mbDefaultGChildSelectedCss" runat="server" />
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
   <asp:TextBox id="mbTitle" runat="server" />
   <asp:DropDownList id="tbPortalID" runat="server" />
   <asp:DropDownList id="tbRelease" runat="server" />
   <asp:DropDownList id="mbAlignment" runat="server" />
   <asp:CheckBox id="mbCauseValidation" runat="server" />
   <asp:TextBox id="mbEffectDuration" runat="server" />
   <asp:TextBox id="mbFloatingOffsetX" runat="server" />
   <asp:DropDownList id="mbExpandEffect" runat="server" />
   <asp:TextBox id="mbExpandDelay" runat="server" />
   <asp:DropDownList id="mbFloatingAlignment" runat="server" />
  </ContentTemplate></igtab:Tab>
 </Tabs>
</igtab:UltraWebTab>
<igtab:UltraWebTab id="tabMenu" runat="server">
 <Tabs>
  <igtab:Tab Key="Tab1" Text="Tab1"><ContentTemplate>
   <uc:ImageControl id="miiChildRSelectedIconOver" runat="server" />
   <uc:ImageControl id="miiChildRSelectedIconDown" runat="server" />
   <uc:ImageControl id="miiChildRSelectedIcon" runat="server" />
   <uc:ImageControl id="miiChildLSelectedIconOver" runat="server" />
   <uc:ImageControl id="miiChildLSelectedIconDown" runat="server" />
   <uc:ImageControl id="miiChildLSelectedIcon" runat="server" />
   <uc:ImageControl id="miiChildSelectedImageOver" runat="server" />
   <uc:ImageControl id="miiChildSelectedImageDown" runat="server" />
   <uc:ImageControl id="miiImageDown" runat="server" />
   <asp:CheckBoxList id="mViewRoles" runat="server" />
   <uc:ImageControl id="miiImageOver" runat="server" />
   <uc:ImageControl id="miiChildSelectedImage" runat="server" />
   <uc:ImageControl id="miiChildExpandedRIcon" runat="server" />
   <uc:ImageControl id="miiChildExpandedLIcon" runat="server" />
   <uc:ImageControl id="miiChildExpandedImage" runat="server" />
   <uc:PageControl id="miPageType" runat="server" />
   <uc:SectionControl id="miSelectType" runat="server" />
   <asp:DropDownList id="miParentNode" runat="server" />
   <asp:TextBox id="miAppendVars" runat="server" />
   <asp:TextBox id="miiShortcut" runat="server" />
   <asp:TextBox id="mispCountType" runat="server" />
   <asp:DropDownList id="miEnableCount" runat="server" />
   <asp:DropDownList id="miSelected" runat="server" />
   <asp:Label id="miSortOrder" runat="server" />
   <asp:DropDownList id="miRelease" runat="server" />
   <asp:TextBox id="miTitle" runat="server" />
   <uc:ImageControl id="miiLIcon" runat="server" />
   <uc:ImageControl id="miiLIconDown" runat="server" />
   <uc:ImageControl id="miiLIconOver" runat="server" />
   <uc:ImageControl id="miiRIcon" runat="server" />
   <asp:TextBox id="miiURLTarget" runat="server" />
   <uc:ImageControl id="miiRIconDown" runat="server" />
   <uc:CssControl id="miiChildSelectedCssOver" runat="server" />
   <uc:ImageControl id="miiRIconOver" runat="server" />
   <uc:CssControl id="miiChildSelectedCssDown" runat="server" />
   <uc:ImageControl id="miiSImage" runat="server" />
   <uc:ImageControl id="miiSImageDown" runat="server" />
   <uc:ImageControl id="miiSImageOver" runat="server" />
   <uc:ImageControl id="miiSLIcon" runat="server" />
   <uc:ImageControl id="miiSLIconDown" runat="server" />
   <uc:ImageControl id="miiSLIconOver" runat="server" />
   <uc:CssControl id="miiChildSelectedCss" runat="server" />
   <uc:CssControl id="miiChildExpandedCss" runat="server" />
   <uc:CssControl id="miiSCssOver" runat="server" />
   <uc:CssControl id="miiSCssDown" runat="server" />
   <uc:CssControl id="miiSCss" runat="server" />
   <asp:TextBox id="miiWidth" runat="server" />
   <asp:TextBox id="miiHeight" runat="server" />
   <asp:TextBox id="miiClientSideOnClick" runat="server" />
   <asp:CheckBox id="miiCausesValidation" runat="server" />
   <asp:TextBox id="miiRIconHeight" runat="server" />
   <asp:TextBox id="miiRIconWidth" runat="server" />
   <asp:TextBox id="miiLIconHeight" runat="server" />
   <asp:TextBox id="miiLIconWidth" runat="server" />
   <asp:TextBox id="miiAlt" runat="server" />
   <uc:CssControl id="miiCssOver" runat="server" />
   <uc:CssControl id="miiCssDown" runat="server" />
   <uc:CssControl id="miiCss" runat="server" />
   <asp:TextBox id="miiItemShortcut" runat="server" />
   <asp:DropDownList id="miiItemType" runat="server" />
   <asp:TextBox id="miiID" runat="server" />
   <asp:TextBox id="migWidth" runat="server" />
   <asp:TextBox id="migHeight" runat="server" />
   <asp:TextBox id="miExpandOffsetY" runat="server" />
   <asp:TextBox id="miExpandOffsetX" runat="server" />
   <asp:DropDownList id="migOrientation" runat="server" />
   <uc:ImageControl id="miiSRIcon" runat="server" />
   <uc:ImageControl id="miiSRIconDown" runat="server" />
   <asp:DropDownList id="migExpandDirection" runat="server" />
   <asp:DropDownList id="migExpandEffect" runat="server" />
   <uc:CssControl id="migChildSelectedCss" runat="server" />
   <asp:TextBox id="migItemSpacing" runat="server" />
   <uc:CssControl id="migSelectedCss" runat="server" />
   <uc:CssControl id="migCss" runat="server" />
   <uc:ImageControl id="miiSRIconOver" runat="server" />
   <asp:TextBox id="miGroupID" runat="server" />
   <asp:DropDownList id="miRequireLogin" runat="server" />
   <asp:CheckBox id="miIsDisabled" runat="server" />
   <asp:CheckBox id="miNoWrap" runat="server" />
   <asp:CheckBox id="miShowImage" runat="server" />
   <asp:CheckBox id="miShowTitle" runat="server" />
   <asp:TextBox id="miSearchText" runat="server" />
   <asp:DropDownList id="miiTextAlign" runat="server" />
   <asp:TextBox id="miiName" runat="server" />
   <uc:EditorControl id="miHTML" runat="server" />
   <uc:ImageControl id="miiImage" runat="server" />
   <asp:Button id="setTitle" runat="server" />
  </ContentTemplate></igtab:Tab>
 </Tabs>
</igtab:UltraWebTab>
<asp:DropDownList id="curMenuBar" runat="server" AutoPostBack="true" />
<asp:Label id="curMenuType" runat="server" />
<asp:Label id="curMenuBarID" runat="server" />
<asp:DropDownList id="TreePortal" runat="server" AutoPostBack="true" />
<asp:HyperLink id="helpImage" runat="server" />
<asp:Panel id="SystemMSG2" runat="server" />
<bc:MessageControl id="theMessage2" runat="server" />
<asp:ListBox id="MenuBarList" runat="server" />
<asp:ImageButton id="MenuBarReleaseBtn" runat="server" />
<asp:ImageButton id="MenuBarAddBtn" runat="server" />
<asp:ImageButton id="MenuBarEditBtn" runat="server" />
<menu:ASPnetMenu id="WebMenu1" runat="server" />
<asp:ImageButton id="MenuBarDeleteBtn" runat="server" />
<asp:Label id="tbModuleID" runat="server" />
<asp:Label id="tbSort" runat="server" />
<asp:DropDownList id="htmlFilter" runat="server" />
