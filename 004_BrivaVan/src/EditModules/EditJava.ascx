<%@ Control Inherits="BrivaVan.EditMods.EditJava" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<%@ Register TagPrefix="uc" TagName="GlobalControl" Src="~/beldaVan/Support/GlobalControl.ascx" %>
<%@ Register TagPrefix="plx" Namespace="PriteLix.WebControls" Assembly="PriteLix.WebControls" %>
<bc:DbCombo id="tJavas" runat="server" />
<asp:Label id="lblPageCount" runat="server" />
<asp:Label id="RecordCount" runat="server" />
<asp:Label id="curSort" runat="server" />
<asp:Label id="lblNoRecords_1" runat="server" />
<asp:HyperLink id="lblNoRecords_2" runat="server" />
<asp:DataGrid id="EnumGrid" runat="server" AutoGenerateColumns="false" AllowSorting="true">
 <Columns><asp:TemplateColumn><ItemTemplate>
  <asp:Label id="eStatus" runat="server" />
  <asp:Label id="eType" runat="server" />
  <asp:LinkButton id="eTitle" runat="server" />
  <asp:Label id="eSuggest" runat="server" />
  <asp:Label id="eDate" runat="server" />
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
<asp:HyperLink id="helpImage" runat="server" />
<bc:MessageControl id="theMessage" runat="server" />
<asp:Panel id="SystemMSG1" runat="server" />
<asp:DropDownList id="jPortalID" runat="server" />
<asp:Label id="curJavaTextID" runat="server" />
<asp:DropDownList id="PortalList" runat="server" AutoPostBack="true" />
<asp:DropDownList id="itemFilter" runat="server" />
<asp:Label id="tJavaID" runat="server" />
<asp:Label id="tJavaType" runat="server" />
<asp:Label id="tJavaTitle" runat="server" />
<asp:Label id="tJavaRelease" runat="server" />
<asp:ImageButton id="JavaViewBtn" runat="server" />
<asp:ImageButton id="JavaEditBtn" runat="server" />
<asp:ImageButton id="JavaAddBtn" runat="server" />
<asp:ImageButton id="JavaReleaseBtn" runat="server" />
<asp:ImageButton id="JavaDeleteBtn" runat="server" />
<asp:LinkButton id="SelectBtn" runat="server" />
<asp:LinkButton id="ExitBtn" runat="server" />
<asp:TextBox id="jTitle" runat="server" />
<uc:GlobalControl id="jJavaType" runat="server" />
<asp:TextBox id="jCode" runat="server" />
<asp:TextBox id="jName" runat="server" />
<asp:TextBox id="jCodebase" runat="server" />
<asp:TextBox id="jArchive" runat="server" />
<asp:TextBox id="jWidth" runat="server" />
<asp:TextBox id="jHeight" runat="server" />
<asp:DropDownList id="jAlign" runat="server" />
<asp:TextBox id="jAltText" runat="server" />
<asp:TextBox id="jHSpace" runat="server" />
<asp:TextBox id="jVSpace" runat="server" />
<asp:CheckBox id="jMayScript" runat="server" />
<asp:DropDownList id="jRelease" runat="server" />
<asp:TextBox id="jSuggestedFlag" runat="server" />
<asp:LinkButton id="updateJava" runat="server" />
<asp:LinkButton id="cancelJava" runat="server" />
<asp:Panel id="EditJavaPane" runat="server" />
<asp:Label id="curParameterID" runat="server" />
<asp:TextBox id="curParameterName" runat="server" />
<asp:ListBox id="ParameterList" runat="server" />
<asp:ImageButton id="ParameterReleaseBtn" runat="server" />
<asp:ImageButton id="ParameterEditBtn" runat="server" />
<asp:ImageButton id="ParameterAddBtn" runat="server" />
<asp:ImageButton id="ParameterDeleteBtn" runat="server" />
<asp:TextBox id="pName" runat="server" />
<asp:TextBox id="pValue" runat="server" />
<asp:CheckBox id="pRelease" runat="server" />
<asp:LinkButton id="updateParameter" runat="server" />
<asp:LinkButton id="cancelParameter" runat="server" />
<asp:Panel id="EditParameterPane" runat="server" />
<bc:MessageControl id="theMessage2" runat="server" />
<asp:Panel id="SystemMSG2" runat="server" />
<asp:Label id="previewName" runat="server" />
<asp:Label id="blankMessage" runat="server" />
<plx:Java id="JavaControl" runat="server" />
<asp:Label id="lblNoPreview" runat="server" />
<table><tr id="rowFilter" runat="server"></tr></table>
<table><tr id="rowID" runat="server"></tr></table>
<table><tr id="rowType" runat="server"></tr></table>
<table><tr id="rowTitle" runat="server"></tr></table>
<table><tr id="rowRelease" runat="server"></tr></table>
<table id="tblParameter" runat="server"></table>
<table id="tblTable" runat="server"></table>
