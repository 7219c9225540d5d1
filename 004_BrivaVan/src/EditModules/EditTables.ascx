<%@ Control Inherits="BrivaVan.EditMods.EditTables" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<%@ Register TagPrefix="uc" TagName="ImageControl" Src="~/beldaVan/Support/ImageControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="SectionControl" Src="~/beldaVan/Support/SectionControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="PageControl" Src="~/beldaVan/Support/PageControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="ColorControl" Src="~/beldaVan/Support/ColorControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="CssControl" Src="~/beldaVan/Support/CssControl.ascx" %>
<asp:Label id="previewName" runat="server" />
<asp:Label id="blankMessage" runat="server" />
<asp:Label id="lblNoPreview" runat="server" />
<bc:TableControl id="tblControl" runat="server" />
<asp:ImageButton id="TableCopyBtn" runat="server" />
<asp:ImageButton id="RowCopyBtn" runat="server" />
<asp:ImageButton id="CellCopyBtn" runat="server" />
<asp:TextBox id="ctiName" runat="server" />
<bc:DbCombo id="TableList" runat="server" />
<uc:ImageControl id="ctimgTable" runat="server" />
<uc:ImageControl id="ccBGImage" runat="server" />
<uc:ImageControl id="ccCellImage" runat="server" />
<uc:SectionControl id="ccSelectType" runat="server" />
<uc:PageControl id="ccPageType" runat="server" />
<asp:DropDownList id="CellRowList" runat="server" AutoPostBack="true" />
<asp:CheckBoxList id="ctViewRoles" runat="server" />
<asp:Label id="ctRelease" runat="server" />
<asp:HyperLink id="helpImage" runat="server" />
<bc:MessageControl id="theMessage" runat="server" />
<asp:Panel id="SystemMSG1" runat="server" />
<asp:Label id="curModuleID" runat="server" />
<asp:Label id="curTableID" runat="server" />
<asp:DropDownList id="PortalList" runat="server" AutoPostBack="true" />
<asp:Label id="tTableID" runat="server" />
<asp:Label id="tTableTitle" runat="server" />
<asp:Label id="tTableRelease" runat="server" />
<asp:ImageButton id="TableViewBtn" runat="server" />
<asp:ImageButton id="TableReleaseBtn" runat="server" />
<asp:ImageButton id="TableEditBtn" runat="server" />
<asp:ImageButton id="TableAddBtn" runat="server" />
<asp:ImageButton id="TableDeleteBtn" runat="server" />
<asp:Label id="TableCount" runat="server" />
<asp:TextBox id="ctTitle" runat="server" />
<asp:Label id="ctPortalID" runat="server" />
<asp:TextBox id="ctWidth" runat="server" />
<asp:TextBox id="ctHeight" runat="server" />
<asp:TextBox id="ctCellpadding" runat="server" />
<asp:TextBox id="ctCellspacing" runat="server" />
<asp:TextBox id="ctBorder" runat="server" />
<uc:ColorControl id="ctBorderColor" runat="server" />
<uc:ColorControl id="ctBorderLColor" runat="server" />
<uc:ColorControl id="ctBorderDColor" runat="server" />
<asp:CheckBox id="ctShowBothBorders" runat="server" />
<uc:ColorControl id="ctBGColor" runat="server" />
<asp:CheckBox id="ctUsePicture" runat="server" />
<asp:DropDownList id="ctTableAlign" runat="server" />
<asp:DropDownList id="ctTableFloat" runat="server" />
<uc:CssControl id="ctTableCSS" runat="server" />
<uc:CssControl id="ctCSSAltCell1" runat="server" />
<uc:CssControl id="ctCSSAltCell2" runat="server" />
<uc:CssControl id="ctCSSHightlight" runat="server" />
<asp:CheckBox id="ctActiveHighlight" runat="server" />
<asp:LinkButton id="updateTable" runat="server" />
<asp:LinkButton id="cancelTable" runat="server" />
<asp:Panel id="EditTablePane" runat="server" />
<asp:Label id="curRowID" runat="server" />
<asp:ListBox id="RowList" runat="server" />
<asp:ImageButton id="RowUpBtn" runat="server" />
<asp:ImageButton id="RowDownBtn" runat="server" />
<asp:ImageButton id="RowReleaseBtn" runat="server" />
<asp:ImageButton id="RowEditBtn" runat="server" />
<asp:ImageButton id="RowAddBtn" runat="server" />
<asp:ImageButton id="RowDeleteBtn" runat="server" />
<asp:TextBox id="crTitle" runat="server" />
<asp:Label id="crSort" runat="server" />
<asp:Label id="crRelease" runat="server" />
<asp:DropDownList id="crAlign" runat="server" />
<asp:DropDownList id="crVAlign" runat="server" />
<uc:ColorControl id="crBGColor" runat="server" />
<uc:ColorControl id="crBorderColor" runat="server" />
<asp:CheckBox id="crRowHighlight" runat="server" />
<uc:CssControl id="crRowCSS" runat="server" />
<asp:CheckBoxList id="crViewRoles" runat="server" />
<asp:LinkButton id="updateRow" runat="server" />
<asp:LinkButton id="cancelRow" runat="server" />
<asp:Panel id="EditRowPane" runat="server" />
<asp:Label id="curCellID" runat="server" />
<asp:ListBox id="CellList" runat="server" />
<asp:ImageButton id="CellUpBtn" runat="server" />
<asp:ImageButton id="CellDownBtn" runat="server" />
<asp:ImageButton id="CellReleaseBtn" runat="server" />
<asp:ImageButton id="CellEditBtn" runat="server" />
<asp:ImageButton id="CellAddBtn" runat="server" />
<asp:ImageButton id="CellDeleteBtn" runat="server" />
<asp:TextBox id="ccTitle" runat="server" />
<asp:Label id="ccSort" runat="server" />
<asp:Label id="ccRelease" runat="server" />
<asp:TextBox id="ccTooltip" runat="server" />
<asp:DropDownList id="ccAlign" runat="server" />
<asp:DropDownList id="ccVAlign" runat="server" />
<asp:TextBox id="ccRowSpan" runat="server" />
<asp:TextBox id="ccCellSpan" runat="server" />
<asp:TextBox id="ccWidth" runat="server" />
<asp:TextBox id="ccHeight" runat="server" />
<asp:CheckBox id="ccNoWrap" runat="server" />
<asp:CheckBox id="ccAutoActivate" runat="server" />
<uc:ColorControl id="ccBorderColor" runat="server" />
<uc:ColorControl id="ccBorderLColor" runat="server" />
<uc:ColorControl id="ccBorderDColor" runat="server" />
<uc:ColorControl id="ccBGColor" runat="server" />
<uc:CssControl id="ccCellCSS" runat="server" />
<asp:CheckBox id="ccCellHighlight" runat="server" />
<asp:CheckBox id="ccUsePicture" runat="server" />
<asp:CheckBox id="ccCellHeader" runat="server" />
<asp:TextBox id="ccAppendVars" runat="server" />
<asp:LinkButton id="updateCell" runat="server" />
<asp:LinkButton id="cancelCell" runat="server" />
<asp:Panel id="EditCellPane" runat="server" />
<bc:MessageControl id="theMessage2" runat="server" />
<asp:Panel id="SystemMSG2" runat="server" />
<table id="tblRowCell" runat="server"></table>
<table id="tblRowTable" runat="server"></table>
<table id="CellTable" runat="server"></table>
<table id="tblTables" runat="server"></table>
