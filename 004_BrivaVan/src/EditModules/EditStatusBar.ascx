<%@ Control Inherits="BrivaVan.EditMods.EditStatusBar" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<%@ Register TagPrefix="uc" TagName="CssControl" Src="~/beldaVan/Support/CssControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="ColorControl" Src="~/beldaVan/Support/ColorControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="ImageControl" Src="~/beldaVan/Support/ImageControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="SectionControl" Src="~/beldaVan/Support/SectionControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="PageControl" Src="~/beldaVan/Support/PageControl.ascx" %>
<asp:DropDownList id="curStatusBar" runat="server" AutoPostBack="true" />
<asp:CheckBox id="siShowTitle" runat="server" />
<asp:Label id="lblPageCount" runat="server" />
<asp:Label id="RecordCount" runat="server" />
<asp:Label id="curSort" runat="server" />
<asp:Label id="lblNoRecords_1" runat="server" />
<asp:HyperLink id="lblNoRecords_2" runat="server" />
<asp:DataGrid id="EnumGrid" runat="server" AutoGenerateColumns="false" AllowSorting="true">
 <Columns><asp:TemplateColumn><ItemTemplate>
  <asp:Label id="eStatus" runat="server" />
  <asp:LinkButton id="eTitle" runat="server" />
  <asp:Label id="eWidth" runat="server" />
  <asp:Label id="eHeight" runat="server" />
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
<bc:StatusBarControl id="StatusControl" runat="server" />
<asp:Label id="sbRelease" runat="server" />
<asp:DropDownList id="siCellvAlign" runat="server" />
<uc:CssControl id="siTextCSS" runat="server" />
<asp:TextBox id="siCssOnClass" runat="server" />
<asp:HyperLink id="helpImage" runat="server" />
<bc:MessageControl id="theMessage" runat="server" />
<asp:Panel id="SystemMSG1" runat="server" />
<asp:Label id="curModuleID" runat="server" />
<asp:Label id="titlePortalID" runat="server" />
<asp:Label id="titleRelease" runat="server" />
<asp:Label id="curStatusBarID" runat="server" />
<asp:DropDownList id="StatusPortals" runat="server" AutoPostBack="true" />
<asp:ListBox id="StatusBarList" runat="server" />
<asp:ImageButton id="StatusBarReleaseBtn" runat="server" />
<asp:ImageButton id="StatusBarAddBtn" runat="server" />
<asp:ImageButton id="StatusBarEditBtn" runat="server" />
<asp:ImageButton id="StatusBarDeleteBtn" runat="server" />
<asp:ImageButton id="StatusBarGroupBtn" runat="server" />
<asp:TextBox id="sbTitle" runat="server" />
<asp:Label id="sbPortalID" runat="server" />
<uc:CssControl id="sbCSSClass" runat="server" />
<uc:ColorControl id="sbBackgroundColor" runat="server" />
<asp:TextBox id="sbCellPadding" runat="server" />
<asp:TextBox id="sbCellSpacing" runat="server" />
<asp:TextBox id="sbBorder" runat="server" />
<asp:TextBox id="sbWidth" runat="server" />
<asp:TextBox id="sbHeight" runat="server" />
<asp:TextBox id="sbAppendVars" runat="server" />
<asp:LinkButton id="updateStatusBar" runat="server" />
<asp:LinkButton id="cancelStatusBar" runat="server" />
<asp:Panel id="EditStatusBarPane" runat="server" />
<asp:Label id="curStatusItemID" runat="server" />
<asp:TextBox id="curStatusItemName" runat="server" />
<asp:ListBox id="StatusItemList" runat="server" />
<asp:ImageButton id="StatusItemUpBtn" runat="server" />
<asp:ImageButton id="StatusItemDownBtn" runat="server" />
<asp:ImageButton id="StatusItemReleaseBtn" runat="server" />
<asp:ImageButton id="StatusItemEditBtn" runat="server" />
<asp:ImageButton id="StatusItemAddBtn" runat="server" />
<asp:ImageButton id="StatusItemDeleteBtn" runat="server" />
<asp:TextBox id="siTitle" runat="server" />
<asp:Label id="siSort" runat="server" />
<asp:Label id="siRelease" runat="server" />
<asp:DropDownList id="siCellAlign" runat="server" />
<asp:TextBox id="siTooltip" runat="server" />
<asp:DropDownList id="siRequireLogin" runat="server" />
<uc:CssControl id="siCssClass" runat="server" />
<uc:ColorControl id="siBackgroundColor" runat="server" />
<asp:TextBox id="siXwidth" runat="server" />
<asp:TextBox id="siXheight" runat="server" />
<asp:CheckBox id="siCanMerge" runat="server" />
<asp:CheckBox id="siIsDivider" runat="server" />
<asp:TextBox id="siIconWidth" runat="server" />
<asp:TextBox id="siIconHeight" runat="server" />
<asp:DropDownList id="siSelected" runat="server" />
<asp:CheckBoxList id="mViewRoles" runat="server" />
<asp:DropDownList id="siEnableCounts" runat="server" />
<asp:TextBox id="siCountType" runat="server" />
<asp:TextBox id="siAppendVars" runat="server" />
<uc:ImageControl id="siIconImage" runat="server" />
<uc:ImageControl id="siDividerImage" runat="server" />
<uc:ImageControl id="siBackgroundImage" runat="server" />
<asp:LinkButton id="updateStatusItem" runat="server" />
<asp:LinkButton id="cancelStatusItem" runat="server" />
<asp:Panel id="EditStatusItemPane" runat="server" />
<bc:MessageControl id="theMessage2" runat="server" />
<asp:Panel id="SystemMSG2" runat="server" />
<asp:Label id="previewName" runat="server" />
<asp:Label id="blankMessage" runat="server" />
<asp:Label id="lblNoPreview" runat="server" />
<table id="tblStatusBar" runat="server"></table>
<table id="tblStatusItem" runat="server"></table>
<table id="tblTable" runat="server"></table>
<uc:SectionControl id="siSelectType" runat="server" />
<uc:PageControl id="siPageType" runat="server" />
<uc:ImageControl id="sbBackgroundImage" runat="server" />
