<%@ Control Inherits="beldaVan.EditMods.EditFaces" %>
<%@ Register TagPrefix="igtab" Namespace="Infragistics.WebUI.UltraWebTab" Assembly="Infragistics.WebUI.Shared" %>
<%@ Register TagPrefix="uc" TagName="FileControl" Src="~/beldaVan/Control/FileControl.ascx" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<%@ Register TagPrefix="uc" TagName="ImageControl" Src="~/beldaVan/Support/ImageControl.ascx" %>
<asp:ImageButton id="ModulesCreateBtn" runat="server" />
<igtab:UltraWebTab id="tabModule" runat="server">
 <Tabs>
  <igtab:Tab Key="Tab1" Text="Tab1"><ContentTemplate>
   <asp:DropDownList id="SectionPortal" runat="server" AutoPostBack="true" />
   <asp:DropDownList id="SectionFilter" runat="server" AutoPostBack="true" />
   <table><tr id="rowFilterMessage" runat="server"></tr></table>
   <uc:FileControl id="mWrapper" runat="server" />
   <asp:DropDownList id="mMovable" runat="server" />
   <asp:DropDownList id="mCollapsible" runat="server" />
   <asp:DropDownList id="mType" runat="server" AutoPostBack="true" />
   <asp:TextBox id="mCache" runat="server" />
   <asp:TextBox id="mTitle" runat="server" />
   <asp:TextBox id="mCSStitle" runat="server" />
   <asp:TextBox id="mPaneName" runat="server" />
   <asp:Label id="mOrder" runat="server" />
   <asp:CheckBox id="mTitleVisible" runat="server" />
   <asp:DropDownList id="mTitleAlign" runat="server" />
   <asp:DropDownList id="mTitleVAlign" runat="server" />
   <asp:TextBox id="mWidth" runat="server" />
   <asp:TextBox id="mHeight" runat="server" />
   <asp:TextBox id="mCSSbody" runat="server" />
   <asp:TextBox id="mHRvalue" runat="server" />
   <asp:CheckBoxList id="mViewRoles" runat="server" />
   <asp:CheckBoxList id="mEditRoles" runat="server" />
   <asp:DropDownList id="mRequireLogin" runat="server" />
   <asp:CheckBox id="mSingleSelect" runat="server" AutoPostBack="true" />
   <asp:TextBox id="mItemID" runat="server" />
   <bc:MessageControl id="singleMessage" runat="server" />
   <asp:DropDownList id="mRelease" runat="server" />
   <asp:Label id="mCreateByUser" runat="server" />
   <asp:Label id="mCreateDate" runat="server" />
   <table><tr id="rowSingleMessage" runat="server"></tr></table>
   <bc:DbCombo id="mItemSelect" runat="server" />
   <uc:ImageControl id="mImgTitle" runat="server" />
   <uc:ImageControl id="mImgBody" runat="server" />
   <uc:ImageControl id="mImage" runat="server" />
  </ContentTemplate></igtab:Tab>
 </Tabs>
</igtab:UltraWebTab>
<table id="tblUpload" runat="server"></table>
<asp:HyperLink id="helpImage" runat="server" />
<bc:MessageControl id="theMessage" runat="server" />
<asp:Panel id="SystemMSG1" runat="server" />
<asp:Label id="curModuleID" runat="server" />
<asp:Label id="curFaceBarID" runat="server" />
<asp:ImageButton id="FaceBarDeleteBtn" runat="server" />
<asp:Label id="curModulesID" runat="server" />
<asp:ImageButton id="ModulesDeleteBtn" runat="server" />
<asp:LinkButton id="updateModules" runat="server" />
<asp:LinkButton id="cancelModules" runat="server" />
<asp:Panel id="EditModulesPane" runat="server" />
<bc:MessageControl id="theMessage2" runat="server" />
<asp:Panel id="SystemMSG2" runat="server" />
<table id="tblFaceBar" runat="server"></table>
<table id="tblFaceItem" runat="server"></table>
<asp:Label id="fbGUID" runat="server" />
<asp:Label id="fgGUID" runat="server" />
<uc:ImageControl id="fbImgFile" runat="server" />
<uc:ImageControl id="fgImgFile" runat="server" />
<asp:Button id="btnUpload" runat="server" />
<asp:DropDownList id="mdFocus" runat="server" AutoPostBack="true" />
<asp:DropDownList id="curFacePath" runat="server" AutoPostBack="true" />
<asp:LinkButton id="updateFaceGroup" runat="server" />
<asp:DropDownList id="FaceGroups" runat="server" AutoPostBack="true" />
<asp:DropDownList id="fgFocus" runat="server" AutoPostBack="true" />
<asp:DropDownList id="fgSkinsID" runat="server" />
<asp:DropDownList id="fbMasterFaceID" runat="server" />
<asp:DropDownList id="ModTypes" runat="server" AutoPostBack="true" />
<uc:FileControl id="fbLayoutSrc" runat="server" />
<asp:TextBox id="fgIName" runat="server" />
<asp:TextBox id="fgTitle" runat="server" />
<asp:TextBox id="fgFilePath" runat="server" />
<asp:TextBox id="fgDescription" runat="server" />
<asp:DropDownList id="fgRelease" runat="server" />
<asp:LinkButton id="btnFlush" runat="server" />
<asp:Label id="labelString" runat="server" />
<input type="file" id="FileUpload" runat="server" />
<asp:LinkButton id="btnClose" runat="server" />
<asp:LinkButton id="cancelFaceGroup" runat="server" />
<asp:Panel id="EditFaceGroupPane" runat="server" />
<asp:Label id="lblPageCount" runat="server" />
<asp:Label id="RecordCount" runat="server" />
<asp:Label id="curSort" runat="server" />
<asp:Label id="lblNoRecords_1" runat="server" />
<asp:HyperLink id="lblNoRecords_2" runat="server" />
<asp:DataGrid id="EnumGrid" runat="server" AllowSorting="true" />
<asp:DropDownList id="ps" runat="server" />
<asp:LinkButton id="updatebutton" runat="server" />
<asp:DropDownList id="ConfigFilter" runat="server" />
<asp:LinkButton id="filterbutton" runat="server" />
<asp:LinkButton id="Firstbutton" runat="server" />
<asp:LinkButton id="Prevbutton" runat="server" />
<asp:LinkButton id="Nextbutton" runat="server" />
<asp:LinkButton id="Lastbutton" runat="server" />
<table id="PageOptions" runat="server"></table>
<asp:DropDownList id="curFaceList" runat="server" AutoPostBack="true" />
<asp:ImageButton id="ModulesReleaseBtn" runat="server" />
<asp:CheckBox id="ModulesDefaultPage" runat="server" AutoPostBack="true" />
<asp:TextBox id="fbPageTop" runat="server" />
<asp:TextBox id="fbPageOnLoad" runat="server" />
<asp:TextBox id="fbPageOnRefresh" runat="server" />
<asp:Label id="titlePortalID" runat="server" />
<asp:Label id="titleRelease" runat="server" />
<asp:DropDownList id="FacePortals" runat="server" AutoPostBack="true" />
<asp:ListBox id="FaceBarList" runat="server" />
<asp:ImageButton id="FaceBarReleaseBtn" runat="server" />
<asp:ImageButton id="FaceBarAddBtn" runat="server" />
<asp:ImageButton id="FaceBarEditBtn" runat="server" />
<asp:ImageButton id="FaceBarGroupBtn" runat="server" />
<asp:TextBox id="fbTitle" runat="server" />
<asp:DropDownList id="fbRelease" runat="server" />
<uc:FileControl id="fbDesktopStart" runat="server" />
<uc:FileControl id="fbMobileStart" runat="server" />
<asp:TextBox id="fbDescription" runat="server" />
<asp:DropDownList id="fbDefaultSkinsID" runat="server" />
<asp:LinkButton id="updateFaceBar" runat="server" />
<asp:LinkButton id="cancelFaceBar" runat="server" />
<asp:Panel id="EditFaceBarPane" runat="server" />
<asp:TextBox id="curConfigName" runat="server" />
<asp:ListBox id="ModulesList" runat="server" />
<asp:ImageButton id="ModulesAddBtn" runat="server" />
<asp:ImageButton id="ModulesEditBtn" runat="server" />
<asp:Button id="editModType" runat="server" />
