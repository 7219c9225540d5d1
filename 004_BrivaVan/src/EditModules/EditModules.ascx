<%@ Control Inherits="beldaVan.EditMods.EditModules" %>
<%@ Register TagPrefix="igtab" Namespace="Infragistics.WebUI.UltraWebTab" Assembly="Infragistics.WebUI.Shared" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<%@ Register TagPrefix="uc" TagName="FileControl" Src="~/beldaVan/Control/FileControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="CssControl" Src="~/beldaVan/Support/CssControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="ImageControl" Src="~/beldaVan/Support/ImageControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="PageControl" Src="~/beldaVan/Support/PageControl.ascx" %>
<%@ Register TagPrefix="bs" Namespace="beldaVan.Support" Assembly="BrivaVan.Web" %>
<asp:Label id="curmdID" runat="server" />
<asp:Label id="curModulesID" runat="server" />
<igtab:UltraWebTab id="tabConfig" runat="server">
 <Tabs>
  <igtab:Tab Key="Tab1" Text="Tab1"><ContentTemplate>
   <asp:DropDownList id="mdDefType" runat="server" />
   <asp:DropDownList id="mdFocus" runat="server" AutoPostBack="true" />
   <bc:MessageControl id="ControlMessage" runat="server" />
   <asp:Repeater id="ControlRepeater" runat="server">
 <ItemTemplate>
  <asp:Label id="sTagName" runat="server" />
  <uc:FileControl id="sSource" runat="server" />
 </ItemTemplate>
</asp:Repeater>
   <asp:Label id="mdGUID" runat="server" />
   <asp:DropDownList id="mdRequirePack" runat="server" />
   <asp:DropDownList id="mdConfigTablesID" runat="server" />
   <asp:TextBox id="mdSQLFrom" runat="server" />
   <asp:TextBox id="mdSQLWhere" runat="server" />
   <asp:TextBox id="mdTitle" runat="server" />
   <asp:DropDownList id="mdRelease" runat="server" />
   <asp:DropDownList id="mdReleaseVal" runat="server" />
   <asp:TextBox id="mdDescription" runat="server" />
   <uc:FileControl id="mdDesktop" runat="server" />
   <uc:FileControl id="mdMobile" runat="server" />
   <uc:FileControl id="mdEdit" runat="server" />
   <asp:TextBox id="mdSQLPrimary" runat="server" />
   <asp:TextBox id="mdSQLTitle" runat="server" />
   <asp:TextBox id="mdSQLPortal" runat="server" />
   <asp:TextBox id="mdSQLOrderBy" runat="server" />
   <asp:DropDownList id="mdConfig" runat="server" />
   <uc:PageControl id="mdPageType" runat="server" />
  </ContentTemplate></igtab:Tab>
 </Tabs>
</igtab:UltraWebTab>
<igtab:UltraWebTab id="tabModule" runat="server">
 <Tabs>
  <igtab:Tab Key="Tab1" Text="Tab1"><ContentTemplate>
   <uc:FileControl id="mWrapper" runat="server" />
   <asp:DropDownList id="mCollapsible" runat="server" />
   <asp:DropDownList id="mRequireLogin" runat="server" />
   <asp:DropDownList id="mMovable" runat="server" />
   <asp:DropDownList id="SectionFilter" runat="server" AutoPostBack="true" />
   <table><tr id="rowFilterMessage" runat="server"></tr></table>
   <asp:DropDownList id="SectionPortal" runat="server" AutoPostBack="true" />
   <asp:DropDownList id="mRelease" runat="server" />
   <asp:Label id="mCreateByUser" runat="server" />
   <asp:Label id="mCreateDate" runat="server" />
   <bc:MessageControl id="singleMessage" runat="server" />
   <table><tr id="rowSingleMessage" runat="server"></tr></table>
   <asp:Button id="editModType" runat="server" />
   <asp:Label id="mPaneName" runat="server" />
   <asp:Label id="mOrder" runat="server" />
   <asp:DropDownList id="mType" runat="server" AutoPostBack="true" />
   <asp:DropDownList id="mElements" runat="server" />
   <asp:TextBox id="mCache" runat="server" />
   <asp:TextBox id="mTitle" runat="server" />
   <asp:DropDownList id="mTitleAlign" runat="server" />
   <asp:DropDownList id="mTitleVAlign" runat="server" />
   <uc:CssControl id="mCSStitle" runat="server" />
   <asp:CheckBox id="mTitleVisible" runat="server" />
   <uc:CssControl id="mCSSbody" runat="server" />
   <asp:TextBox id="mHRvalue" runat="server" />
   <asp:TextBox id="mWidth" runat="server" />
   <asp:TextBox id="mHeight" runat="server" />
   <asp:CheckBoxList id="mViewRoles" runat="server" />
   <asp:CheckBoxList id="mEditRoles" runat="server" />
   <asp:CheckBox id="mSingleSelect" runat="server" AutoPostBack="true" />
   <asp:TextBox id="mItemID" runat="server" />
   <bc:DbCombo id="mItemSelect" runat="server" />
   <uc:ImageControl id="mImgTitle" runat="server" />
   <uc:ImageControl id="mImgBody" runat="server" />
   <uc:ImageControl id="mImage" runat="server" />
  </ContentTemplate></igtab:Tab>
 </Tabs>
</igtab:UltraWebTab>
<asp:ImageButton id="ModulesViewBtn" runat="server" />
<asp:Label id="lblPageCount" runat="server" />
<asp:Label id="RecordCount" runat="server" />
<asp:Label id="curSort" runat="server" />
<asp:Label id="lblNoRecords_1" runat="server" />
<asp:HyperLink id="lblNoRecords_2" runat="server" />
<asp:DataGrid id="EnumGrid" runat="server" AutoGenerateColumns="false" AllowSorting="true">
 <Columns><asp:TemplateColumn><ItemTemplate>
  <asp:Label id="eStatus" runat="server" />
  <asp:Label id="eDesktop" runat="server" />
  <asp:Label id="eMobile" runat="server" />
  <asp:Label id="eEdit" runat="server" />
  <asp:LinkButton id="eTitle" runat="server" />
  <asp:LinkButton id="eDelete" runat="server" />
  <asp:Label id="eDate" runat="server" />
  <asp:Label id="eConfig" runat="server" />
 </ItemTemplate></asp:TemplateColumn></Columns>
</asp:DataGrid>
<asp:DropDownList id="ps" runat="server" />
<asp:LinkButton id="updatebutton" runat="server" />
<asp:DropDownList id="modFilter" runat="server" />
<asp:LinkButton id="filterbutton" runat="server" />
<asp:LinkButton id="Firstbutton" runat="server" />
<asp:LinkButton id="Prevbutton" runat="server" />
<asp:LinkButton id="Nextbutton" runat="server" />
<asp:LinkButton id="Lastbutton" runat="server" />
<table id="PageOptions" runat="server"></table>
<bc:MessageControl id="msgDeleteWarning" runat="server" />
<asp:Button id="mdOK" runat="server" />
<asp:Button id="mdCancel" runat="server" />
<asp:Label id="prevID" runat="server" />
<table><tr id="rowForSure" runat="server"></tr></table>
<asp:HyperLink id="helpImage" runat="server" />
<bc:MessageControl id="theMessage" runat="server" />
<asp:Panel id="SystemMSG1" runat="server" />
<asp:DropDownList id="mdConfigs" runat="server" AutoPostBack="true" />
<asp:LinkButton id="updatemd" runat="server" />
<asp:LinkButton id="cancelmd" runat="server" />
<asp:Panel id="EditmdPane" runat="server" />
<asp:TextBox id="curConfigName" runat="server" />
<asp:DropDownList id="TreeIndex" runat="server" AutoPostBack="true" />
<asp:ListBox id="ModulesList" runat="server" />
<asp:ImageButton id="ModulesAddBtn" runat="server" />
<asp:ImageButton id="ModulesEditBtn" runat="server" />
<asp:ImageButton id="ModulesDeleteBtn" runat="server" />
<asp:LinkButton id="updateModules" runat="server" />
<asp:LinkButton id="cancelModules" runat="server" />
<asp:Panel id="EditModulesPane" runat="server" />
<bc:MessageControl id="theMessage2" runat="server" />
<asp:Panel id="SystemMSG2" runat="server" />
<table id="tblMD" runat="server"></table>
<table id="tblDetails" runat="server"></table>
<table id="tblTable" runat="server"></table>
<bs:ItemSelection id="aList" runat="server" />
