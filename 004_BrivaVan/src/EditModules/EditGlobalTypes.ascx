<%@ Control Inherits="beldaVan.EditMods.EditGlobalTypes" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<%@ Register TagPrefix="uc" TagName="ImageControl" Src="~/beldaVan/Support/ImageControl.ascx" %>
<asp:ListBox id="mainGlobalList" runat="server" />
<asp:Label id="curmainGlobalID" runat="server" />
<asp:LinkButton id="updatemainGlobal" runat="server" />
<asp:LinkButton id="cancelmainGlobal" runat="server" />
<asp:Panel id="EditmainGlobalPane" runat="server" />
<asp:ListBox id="itemGlobalList" runat="server" />
<asp:DropDownList id="mGlobalList" runat="server" AutoPostBack="true" />
<asp:ImageButton id="itemGlobalUpBtn" runat="server" />
<asp:ImageButton id="itemGlobalDownBtn" runat="server" />
<asp:ImageButton id="itemGlobalReleaseBtn" runat="server" />
<asp:ImageButton id="itemGlobalEditBtn" runat="server" />
<asp:ImageButton id="itemGlobalAddBtn" runat="server" />
<asp:ImageButton id="itemGlobalDeleteBtn" runat="server" />
<asp:TextBox id="igTitle" runat="server" />
<asp:Label id="igPortalID" runat="server" />
<asp:DropDownList id="igGlobalType" runat="server" />
<asp:TextBox id="igAuthorized" runat="server" />
<asp:TextBox id="igValue" runat="server" />
<asp:TextBox id="igNumber" runat="server" />
<asp:TextBox id="igDescription" runat="server" />
<asp:TextBox id="igExtended" runat="server" />
<asp:Label id="igSort" runat="server" />
<asp:DropDownList id="igRelease" runat="server" />
<asp:TextBox id="igDisplayStats" runat="server" />
<asp:LinkButton id="updateitemGlobal" runat="server" />
<asp:LinkButton id="cancelitemGlobal" runat="server" />
<asp:Panel id="EdititemGlobalPane" runat="server" />
<bc:MessageControl id="theMessage2" runat="server" />
<asp:Panel id="SystemMSG2" runat="server" />
<table id="tblmainGlobal" runat="server"></table>
<table id="tblitemGlobal" runat="server"></table>
<asp:DropDownList id="PortalList" runat="server" AutoPostBack="true" />
<asp:DropDownList id="enumList" runat="server" AutoPostBack="true" />
<asp:DataGrid id="EnumGrid" runat="server" AutoGenerateColumns="false" AllowSorting="true" OnSortCommand="Sort_Grid" OnItemDataBound="EnumGrid_ItemDataBound">
 <Columns><asp:TemplateColumn><ItemTemplate>
  <asp:HyperLink id="eIcon" runat="server" />
  <asp:Label id="eStatus" runat="server" />
  <asp:Label id="eTitle" runat="server" />
  <asp:Label id="eValue" runat="server" />
  <asp:Label id="eNumber" runat="server" />
  <asp:Label id="eExtended" runat="server" />
  <asp:Label id="eDisplay" runat="server" />
 </ItemTemplate></asp:TemplateColumn></Columns>
</asp:DataGrid>
<asp:Label id="curSort" runat="server" />
<table id="tblDisplay" runat="server"></table>
<asp:Label id="gMasterTypeID" runat="server" />
<asp:Label id="igMasterTypeID" runat="server" />
<asp:ImageButton id="mainGlobalReleaseBtn" runat="server" />
<asp:ImageButton id="mainGlobalAddBtn" runat="server" />
<asp:ImageButton id="mainGlobalGroupBtn" runat="server" />
<table id="tblTable" runat="server"></table>
<asp:CheckBoxList id="mgViewRoles" runat="server" />
<asp:CheckBoxList id="igViewRoles" runat="server" />
<uc:ImageControl id="igImageIcon" runat="server" />
<uc:ImageControl id="mgImageIcon" runat="server" />
<uc:ImageControl id="igMedImageIcon" runat="server" />
<uc:ImageControl id="mgMedImageIcon" runat="server" />
<asp:Label id="titlePortalID" runat="server" />
<asp:ImageButton id="mainGlobalEditBtn" runat="server" />
<asp:Label id="titleRelease" runat="server" />
<asp:Label id="curModuleID" runat="server" />
<asp:ImageButton id="mainGlobalDeleteBtn" runat="server" />
<bc:MessageControl id="theMessage" runat="server" />
<asp:Panel id="SystemMSG1" runat="server" />
<asp:HyperLink id="helpImage" runat="server" />
<asp:TextBox id="mgTitle" runat="server" />
<asp:Label id="mgPortalID" runat="server" />
<asp:TextBox id="mgAuthorized" runat="server" />
<asp:TextBox id="mgValue" runat="server" />
<asp:TextBox id="mgNumber" runat="server" />
<asp:TextBox id="mgDescription" runat="server" />
<asp:TextBox id="mgExtended" runat="server" />
<asp:Label id="mgSort" runat="server" />
<asp:DropDownList id="mgRelease" runat="server" />
<asp:Label id="mgGroupType" runat="server" />
<asp:TextBox id="mgDisplayStats" runat="server" />
<asp:Label id="curitemGlobalID" runat="server" />
<asp:TextBox id="mgBaseValue" runat="server" />
<asp:TextBox id="igBaseValue" runat="server" />
<asp:DropDownList id="igRatingType" runat="server" />
<asp:DropDownList id="igSubGlobalType" runat="server" />
