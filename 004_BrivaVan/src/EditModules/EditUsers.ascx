<%@ Control Inherits="beldaVan.EditMods.EditUsers" %>
<%@ Register TagPrefix="igtab" Namespace="Infragistics.WebUI.UltraWebTab" Assembly="Infragistics.WebUI.Shared" %>
<%@ Register TagPrefix="uc" TagName="GlobalControl" Src="~/beldaVan/Support/GlobalControl.ascx" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<%@ Register TagPrefix="uc" TagName="EditorControl" Src="~/beldaVan/Support/EditorControl.ascx" %>
<igtab:UltraWebTab id="tabRole" runat="server">
 <Tabs>
  <igtab:Tab Key="Tab1" Text="Tab1"><ContentTemplate>
   <asp:CheckBoxList id="mViewRoles" runat="server" />
   <asp:TextBox id="rRequestText" runat="server" />
   <asp:DropDownList id="rIgnoreStats" runat="server" />
   <asp:DropDownList id="rIsPublic" runat="server" />
   <asp:TextBox id="rName" runat="server" />
   <asp:DropDownList id="rPortalID" runat="server" />
   <asp:DropDownList id="rRelease" runat="server" />
   <asp:TextBox id="rCode" runat="server" />
   <asp:CheckBox id="rBlockAccess" runat="server" />
   <asp:TextBox id="rDescription" runat="server" />
  </ContentTemplate></igtab:Tab>
 </Tabs>
</igtab:UltraWebTab>
<asp:DropDownList id="luRequest" runat="server" />
<asp:TextBox id="luRequestMessage" runat="server" />
<asp:DropDownList id="luRoles" runat="server" />
<asp:Label id="luRelease" runat="server" />
<igtab:UltraWebTab id="tabList" runat="server">
 <Tabs>
  <igtab:Tab Key="Tab1" Text="Tab1"><ContentTemplate>
   <asp:DropDownList id="uMessageFormat" runat="server" />
   <asp:TextBox id="uFirstName" runat="server" />
   <table><tr id="rowUsername" runat="server"></tr></table>
   <table><tr id="rowStyle" runat="server"></tr></table>
   <asp:CheckBox id="uRememberMe" runat="server" />
   <asp:DropDownList id="uSystemContact" runat="server" />
   <asp:DropDownList id="uPreferredContact" runat="server" />
   <asp:DropDownList id="uViewModules" runat="server" />
   <asp:Button id="uTestPassword" runat="server" />
   <asp:Button id="uSetPassword" runat="server" />
   <asp:DropDownList id="uLanguageID" runat="server" />
   <uc:GlobalControl id="uUserTypeID" runat="server" />
   <asp:TextBox id="uDateFormat" runat="server" />
   <asp:TextBox id="uUsername" runat="server" />
   <asp:TextBox id="uPassword" runat="server" />
   <asp:TextBox id="uLocation" runat="server" />
   <asp:TextBox id="uOccupation" runat="server" />
   <asp:TextBox id="uInterests" runat="server" />
   <uc:EditorControl id="uBiography" runat="server" />
   <uc:EditorControl id="uSignature" runat="server" />
   <asp:TextBox id="uFakeEmail" runat="server" />
   <asp:TextBox id="uURL" runat="server" />
   <asp:TextBox id="uMSNIM" runat="server" />
   <asp:TextBox id="uICQ" runat="server" />
   <asp:TextBox id="uAIM" runat="server" />
   <asp:TextBox id="uYahoo" runat="server" />
   <asp:TextBox id="uEmail" runat="server" />
   <asp:TextBox id="uScreenName" runat="server" />
   <asp:TextBox id="uFullName" runat="server" />
   <asp:TextBox id="uJoinDate" runat="server" />
   <asp:TextBox id="uLastLoginDate" runat="server" />
   <asp:TextBox id="uFirstPageDate" runat="server" />
   <asp:TextBox id="uLastPageDate" runat="server" />
   <asp:TextBox id="uLoginAttempt" runat="server" />
   <asp:TextBox id="uAttemptDate" runat="server" />
   <asp:CheckBox id="uIsAnonymous" runat="server" />
   <asp:TextBox id="uPhotoURL" runat="server" />
   <asp:TextBox id="uStyle" runat="server" />
   <asp:DropDownList id="uTimeZone" runat="server" />
   <asp:DropDownList id="uApproved" runat="server" />
   <asp:CheckBox id="uProfileApproved" runat="server" />
   <asp:DropDownList id="uPortal" runat="server" />
   <asp:DropDownList id="uPossibleMatch" runat="server" />
   <asp:TextBox id="upxcGUID" runat="server" />
   <asp:DropDownList id="uStateModule" runat="server" />
  </ContentTemplate></igtab:Tab>
 </Tabs>
</igtab:UltraWebTab>
<asp:ListBox id="linkList" runat="server" />
<table id="tblItem" runat="server"></table>
<asp:ImageButton id="UserLinkBtn" runat="server" />
<asp:Label id="linkUserRole" runat="server" />
<asp:Label id="curSort" runat="server" />
<asp:DropDownList id="PortalList" runat="server" AutoPostBack="true" />
<asp:HyperLink id="helpImage" runat="server" />
<asp:ImageButton id="RoleReleaseBtn" runat="server" />
<table><tr id="rowFindBy" runat="server"></tr></table>
<asp:Label id="curRoleID" runat="server" />
<asp:ListBox id="RoleList" runat="server" />
<asp:ImageButton id="PortalReleaseBtn" runat="server" />
<asp:Label id="noUsers" runat="server" />
<asp:Button id="uRequestPXC" runat="server" />
<asp:ImageButton id="RoleAddBtn" runat="server" />
<asp:ImageButton id="RoleEditBtn" runat="server" />
<asp:ImageButton id="RoleDeleteBtn" runat="server" />
<asp:DropDownList id="itemFilter" runat="server" AutoPostBack="true" />
<asp:LinkButton id="updateRole" runat="server" />
<asp:LinkButton id="cancelRole" runat="server" />
<asp:Label id="curModuleID" runat="server" />
<asp:Panel id="EditRolePane" runat="server" />
<asp:Panel id="SystemMSG1" runat="server" />
<asp:Label id="curUserID" runat="server" />
<bc:MessageControl id="theMessage" runat="server" />
<asp:DropDownList id="RoleIndex" runat="server" AutoPostBack="true" />
<table><tr id="rowID" runat="server"></tr></table>
<asp:DropDownList id="EnumRoles" runat="server" AutoPostBack="true" />
<table><tr id="rowType" runat="server"></tr></table>
<asp:ListBox id="UserList" runat="server" />
<table><tr id="rowRelease" runat="server"></tr></table>
<asp:Label id="tUserID" runat="server" />
<asp:Label id="tUserType" runat="server" />
<asp:Label id="tUserTitle" runat="server" />
<asp:Label id="tUserRelease" runat="server" />
<asp:ImageButton id="UserViewBtn" runat="server" />
<asp:ImageButton id="UserReleaseBtn" runat="server" />
<asp:ImageButton id="UserEditBtn" runat="server" />
<asp:ImageButton id="UserAddBtn" runat="server" />
<asp:ImageButton id="UserDeleteBtn" runat="server" />
<asp:DataGrid id="EnumGrid" runat="server" AutoGenerateColumns="false" AllowSorting="true" OnSortCommand="Sort_Grid" OnItemDataBound="EnumGrid_ItemDataBound">
 <Columns><asp:TemplateColumn><ItemTemplate>
  <asp:LinkButton id="eFullname" runat="server" />
  <asp:HyperLink id="eScreenName" runat="server" />
  <asp:HyperLink id="eEmail" runat="server" />
  <asp:Label id="eJoinDate" runat="server" />
  <asp:Label id="eLastLogin" runat="server" />
  <asp:Label id="eApproved" runat="server" />
  <asp:Label id="eProfile" runat="server" />
  <asp:Label id="eViewMods" runat="server" />
 </ItemTemplate></asp:TemplateColumn></Columns>
</asp:DataGrid>
<table><tr id="rowFilter" runat="server"></tr></table>
<asp:DropDownList id="itemType" runat="server" AutoPostBack="true" />
<asp:Panel id="SystemMSG2" runat="server" />
<bc:MessageControl id="theMessage2" runat="server" />
<asp:Label id="luState" runat="server" />
<asp:LinkButton id="updateUser" runat="server" />
<asp:LinkButton id="cancelUser" runat="server" />
<asp:Panel id="EditUserPane" runat="server" />
<table id="tblRole" runat="server"></table>
<table id="tblUser" runat="server"></table>
<bc:DbCombo id="luUser" runat="server" />
<table id="tblDisplay" runat="server"></table>
<asp:Label id="lblPageCount" runat="server" />
<asp:Label id="RecordCount" runat="server" />
<table><tr id="rowTitle" runat="server"></tr></table>
<asp:DropDownList id="ps" runat="server" />
<asp:LinkButton id="updatebutton" runat="server" />
<asp:LinkButton id="Firstbutton" runat="server" />
<asp:LinkButton id="Prevbutton" runat="server" />
<bc:DbCombo id="tUSERs" runat="server" />
<asp:LinkButton id="Nextbutton" runat="server" />
<table id="tblLink" runat="server"></table>
<asp:LinkButton id="Lastbutton" runat="server" />
<table id="PageOptions" runat="server"></table>
<table><tr id="rowList" runat="server"></tr></table>
<table><tr id="rowCombo" runat="server"></tr></table>
<asp:Label id="titlePortalID" runat="server" />
<asp:Label id="titleRelease" runat="server" />
