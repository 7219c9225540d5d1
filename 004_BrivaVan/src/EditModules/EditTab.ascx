<%@ Control Inherits="BrivaVan.EditMods.EditTab" %>
<%@ Register TagPrefix="uc" TagName="ImageControl" Src="~/beldaVan/Support/ImageControl.ascx" %>
<%@ Register TagPrefix="igtab" Namespace="Infragistics.WebUI.UltraWebTab" Assembly="Infragistics.WebUI.Shared" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<%@ Register TagPrefix="uc" TagName="ColorControl" Src="~/beldaVan/Support/ColorControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="CssControl" Src="~/beldaVan/Support/CssControl.ascx" %>
<%@ Register TagPrefix="bs" Namespace="beldaVan.Support" Assembly="BrivaVan.Web" %>
<%@ Register TagPrefix="uc" TagName="EditorControl" Src="~/beldaVan/Support/EditorControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="SectionControl" Src="~/beldaVan/Support/SectionControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="PageControl" Src="~/beldaVan/Support/PageControl.ascx" %>
<asp:DropDownList id="tRequireLogin" runat="server" />
<uc:ImageControl id="tbButtonBackgroundImage" runat="server" />
<uc:ImageControl id="tbSButtonBackgroundImage" runat="server" />
<igtab:UltraWebTab id="tblTable" runat="server" />
<bc:MessageControl id="theMessage2" runat="server" />
<asp:Panel id="SystemMSG2" runat="server" />
<igtab:UltraWebTab id="tabPanel" runat="server" />
<table id="tblTabItem" runat="server"></table>
<uc:ColorControl id="tbBorderColor" runat="server" />
<asp:DropDownList id="tPortalID" runat="server" />
<uc:CssControl id="tbCssClass" runat="server" />
<uc:ImageControl id="tImageOn" runat="server" />
<uc:CssControl id="tbDefaultTabCssOn" runat="server" />
<uc:CssControl id="tbDefaultTabCssOff" runat="server" />
<uc:CssControl id="tbDefaultItemCssOn" runat="server" />
<uc:CssControl id="tbDefaultItemCssOff" runat="server" />
<bs:GroupControl id="tGroupsID" runat="server" />
<asp:DropDownList id="tSectionsID" runat="server" />
<asp:Label id="curTabItemID" runat="server" />
<asp:DropDownList id="TabItemIndex" runat="server" AutoPostBack="true" />
<asp:ListBox id="TabItemList" runat="server" />
<asp:DropDownList id="PortalList" runat="server" AutoPostBack="true" />
<asp:ImageButton id="TabItemUpBtn" runat="server" />
<asp:ImageButton id="TabItemDownBtn" runat="server" />
<asp:HyperLink id="helpImage" runat="server" />
<asp:ImageButton id="TabItemReleaseBtn" runat="server" />
<asp:LinkButton id="updateTabItem" runat="server" />
<asp:LinkButton id="cancelTabItem" runat="server" />
<asp:ImageButton id="TabItemEditBtn" runat="server" />
<asp:ImageButton id="TabItemAddBtn" runat="server" />
<asp:ImageButton id="TabItemDeleteBtn" runat="server" />
<asp:Panel id="EditTabItemPane" runat="server" />
<asp:Label id="curModuleID" runat="server" />
<asp:DropDownList id="tbIconPlacement" runat="server" />
<asp:DropDownList id="tbEffect" runat="server" />
<asp:DropDownList id="tbExpandMode" runat="server" />
<uc:ImageControl id="tbBackgroundImage" runat="server" />
<uc:ImageControl id="tbClearPixelImage" runat="server" />
<uc:ImageControl id="tbSDActiveImage" runat="server" />
<uc:ImageControl id="tbSDDisableImage" runat="server" />
<uc:ImageControl id="tbSDEnableImage" runat="server" />
<uc:ImageControl id="tbSUActiveImage" runat="server" />
<uc:ImageControl id="tbSUDisableImage" runat="server" />
<uc:ImageControl id="tbSUEnableImage" runat="server" />
<table id="tblTab" runat="server"></table>
<table id="tblTabList" runat="server"></table>
<asp:Panel id="EditTabPane" runat="server" />
<asp:LinkButton id="cancelTab" runat="server" />
<asp:LinkButton id="updateTab" runat="server" />
<asp:Label id="ltState" runat="server" />
<uc:EditorControl id="ltPostHTML" runat="server" />
<uc:EditorControl id="ltPreHTML" runat="server" />
<asp:DropDownList id="tbScrollMode" runat="server" />
<asp:CheckBox id="tbFollowYScroll" runat="server" />
<asp:TextBox id="tbGenPrefix" runat="server" />
<asp:TextBox id="tbSectionHeight" runat="server" />
<uc:CssControl id="ltDefaultItemCssOff" runat="server" />
<uc:CssControl id="ltDefaultItemCssOn" runat="server" />
<uc:CssControl id="ltTabCssOff" runat="server" />
<uc:CssControl id="ltTabCssOn" runat="server" />
<asp:Panel id="SystemMSG1" runat="server" />
<asp:DropDownList id="tbBHoverFontAlign" runat="server" />
<bc:MessageControl id="theMessage" runat="server" />
<asp:DropDownList id="ltRelease" runat="server" />
<asp:Label id="ltSort" runat="server" />
<uc:ColorControl id="ltDivColor" runat="server" />
<asp:DropDownList id="TabIndex" runat="server" AutoPostBack="true" />
<asp:TextBox id="ltDivHeight" runat="server" />
<uc:ColorControl id="tbBHoverFontColor" runat="server" />
<asp:TextBox id="tbBHoverFontFamily" runat="server" />
<asp:TextBox id="tbBHoverFontPadLeft" runat="server" />
<asp:TextBox id="ltAltTitle" runat="server" />
<asp:TextBox id="tMaxItems" runat="server" />
<asp:DropDownList id="tType" runat="server" />
<uc:CssControl id="tDefaultItemCssOff" runat="server" />
<asp:TextBox id="tbBHoverFontPadRight" runat="server" />
<asp:TextBox id="tbBHoverFontSize" runat="server" />
<asp:Label id="titlePortalID" runat="server" />
<asp:TextBox id="tbBHoverFontStyle" runat="server" />
<asp:TextBox id="tbBHoverFontWeight" runat="server" />
<asp:CheckBox id="chkIsEdit" runat="server" />
<uc:CssControl id="tDefaultItemCssOn" runat="server" />
<uc:CssControl id="tTabCssOff" runat="server" />
<uc:CssControl id="tTabCssOn" runat="server" />
<uc:ImageControl id="tImageOff" runat="server" />
<asp:DropDownList id="tTabVisible" runat="server" />
<bc:DbCombo id="ltTabs" runat="server" />
<asp:CheckBox id="tMobileVisible" runat="server" />
<asp:TextBox id="tMobile" runat="server" />
<asp:Label id="tOrder" runat="server" />
<asp:TextBox id="tName" runat="server" />
<asp:Label id="ltTabID" runat="server" />
<asp:ImageButton id="TabDeleteBtn" runat="server" />
<asp:Label id="curTabListID" runat="server" />
<asp:CheckBoxList id="mViewRoles" runat="server" />
<asp:ListBox id="TabListList" runat="server" />
<asp:ImageButton id="TabAddBtn" runat="server" />
<asp:ImageButton id="TabEditBtn" runat="server" />
<asp:ImageButton id="TabListReleaseBtn" runat="server" />
<asp:ImageButton id="TabListAddBtn" runat="server" />
<asp:ImageButton id="TabReleaseBtn" runat="server" />
<asp:ImageButton id="TabDownBtn" runat="server" />
<asp:ImageButton id="TabUpBtn" runat="server" />
<asp:Label id="curTabID" runat="server" />
<asp:Panel id="EditTabListPane" runat="server" />
<asp:ImageButton id="TabListEditBtn" runat="server" />
<asp:ImageButton id="TabListDeleteBtn" runat="server" />
<asp:ImageButton id="TabListGroupBtn" runat="server" />
<asp:LinkButton id="cancelTabList" runat="server" />
<asp:LinkButton id="updateTabList" runat="server" />
<asp:TextBox id="tbHoverFontWeight" runat="server" />
<asp:TextBox id="tbHoverFontStyle" runat="server" />
<asp:TextBox id="tbTitle" runat="server" />
<asp:TextBox id="tbHoverFontSize" runat="server" />
<asp:TextBox id="tbHoverFontPadRight" runat="server" />
<asp:TextBox id="tbHoverFontPadLeft" runat="server" />
<asp:TextBox id="tbHoverFontFamily" runat="server" />
<uc:ColorControl id="tbHoverFontColor" runat="server" />
<asp:DropDownList id="tbHoverFontAlign" runat="server" />
<asp:CheckBox id="tbAutoSize" runat="server" />
<asp:TextBox id="tbItemFontWeight" runat="server" />
<asp:TextBox id="tbItemFontStyle" runat="server" />
<asp:TextBox id="tbItemFontSize" runat="server" />
<asp:TextBox id="tbItemFontPadRight" runat="server" />
<asp:TextBox id="tbItemFontPadLeft" runat="server" />
<asp:TextBox id="tbItemFontFamily" runat="server" />
<uc:ColorControl id="tbItemFontColor" runat="server" />
<uc:ColorControl id="tbBackgroundColor" runat="server" />
<igtab:UltraWebTab id="tblLink" runat="server" />
<asp:DropDownList id="tbItemFontAlign" runat="server" />
<asp:TextBox id="tbBorderSize" runat="server" />
<asp:TextBox id="tbButtonFontWeight" runat="server" />
<asp:Label id="titleRelease" runat="server" />
<uc:ColorControl id="tbDividerColor" runat="server" />
<asp:TextBox id="tbDividerHeight" runat="server" />
<asp:TextBox id="tbButtonFontStyle" runat="server" />
<asp:TextBox id="tbButtonFontSize" runat="server" />
<asp:TextBox id="tbButtonFontPadRight" runat="server" />
<asp:TextBox id="tbButtonFontPadLeft" runat="server" />
<asp:TextBox id="tbButtonFontFamily" runat="server" />
<uc:ColorControl id="tbButtonFontColor" runat="server" />
<asp:DropDownList id="tbButtonFontAlign" runat="server" />
<uc:ColorControl id="tbBOShadowColor" runat="server" />
<uc:ColorControl id="tbBOHighlightColor" runat="server" />
<uc:ColorControl id="tbBIShadowColor" runat="server" />
<uc:ColorControl id="tbBIHighlightColor" runat="server" />
<asp:TextBox id="tbButtonHeight" runat="server" />
<uc:ColorControl id="tbButtonColor" runat="server" />
<asp:TextBox id="tbIconHeight" runat="server" />
<asp:TextBox id="tbIconWidth" runat="server" />
<uc:ColorControl id="tbInnerHighlightColor" runat="server" />
<igtab:UltraWebTab id="tabItem" runat="server">
 <Tabs>
  <igtab:Tab Key="Tab1" Text="Tab1"><ContentTemplate>
   <asp:DropDownList id="tiRequireLogin" runat="server" />
   <asp:DropDownList id="tiRelease" runat="server" />
   <uc:ImageControl id="tiIcon" runat="server" />
   <uc:ImageControl id="tiIconOn" runat="server" />
   <uc:ImageControl id="tiImage" runat="server" />
   <uc:ImageControl id="tiImageOn" runat="server" />
   <uc:CssControl id="tiItemCssOff" runat="server" />
   <asp:TextBox id="tiAppendVars" runat="server" />
   <asp:TextBox id="tiTitle" runat="server" />
   <asp:TextBox id="tiURLTarget" runat="server" />
   <asp:Label id="tiSort" runat="server" />
   <asp:CheckBoxList id="tiViewRoles" runat="server" />
   <uc:SectionControl id="tiSelectType" runat="server" />
   <uc:CssControl id="tiItemCssOn" runat="server" />
   <uc:PageControl id="tiPageType" runat="server" />
  </ContentTemplate></igtab:Tab>
 </Tabs>
</igtab:UltraWebTab>
<asp:TextBox id="tbButtonBorder" runat="server" />
<asp:TextBox id="tbZIndex" runat="server" />
<asp:TextBox id="tbPanelWidth" runat="server" />
<uc:ColorControl id="tbInnerShadowColor" runat="server" />
<asp:ListBox id="TabList" runat="server" />
<asp:TextBox id="tbItemSpacing" runat="server" />
<asp:TextBox id="tbLoadingText" runat="server" />
<asp:DropDownList id="tbPortalID" runat="server" />
<uc:ColorControl id="tbOuterHighlightColor" runat="server" />
<uc:ColorControl id="tbOuterShadowColor" runat="server" />
<asp:TextBox id="tbPanelHeight" runat="server" />
<asp:TextBox id="tbPanelTop" runat="server" />
