<%@ Page Inherits="BrivaVan.EditMods.EditModule" %>
<%@ Register TagPrefix="igtab" Namespace="Infragistics.WebUI.UltraWebTab" Assembly="Infragistics.WebUI.Shared" %>
<%@ Register TagPrefix="uc" TagName="CssControl" Src="~/beldaVan/Support/CssControl.ascx" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<%@ Register TagPrefix="uc" TagName="EditorControl" Src="~/beldaVan/Support/EditorControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="ImageControl" Src="~/beldaVan/Support/ImageControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="FileControl" Src="~/beldaVan/Control/FileControl.ascx" %>
<html>
<head><link id="sysCSS" runat="server" /><link id="pdCSS" runat="server" /></head>
<body>
<form id="Form1" runat="server">
<igtab:UltraWebTab id="tabModule" runat="server">
 <Tabs>
  <igtab:Tab Key="Dependencies" Text="Dependencies"><ContentTemplate>
   <asp:HyperLink id="launchMM" runat="server" />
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
   <asp:DropDownList id="mRequireLogin" runat="server" />
   <asp:CheckBox id="mSingleSelect" runat="server" AutoPostBack="true" />
   <asp:TextBox id="mItemID" runat="server" />
   <bc:DbCombo id="mItemSelect" runat="server" />
   <uc:ImageControl id="mImgTitle" runat="server" />
   <uc:ImageControl id="mImgBody" runat="server" />
   <uc:ImageControl id="mImage" runat="server" />
   <table><tr id="rowFilterMessage" runat="server"></tr></table>
   <asp:DropDownList id="SectionPortal" runat="server" AutoPostBack="true" />
   <asp:DropDownList id="mRelease" runat="server" />
   <bc:MessageControl id="singleMessage" runat="server" />
   <table><tr id="rowSingleMessage" runat="server"></tr></table>
   <asp:Label id="mPaneName" runat="server" />
   <asp:Label id="mOrder" runat="server" />
   <uc:FileControl id="mWrapper" runat="server" />
   <asp:DropDownList id="mCollapsible" runat="server" />
   <asp:DropDownList id="mMovable" runat="server" />
   <asp:Repeater id="ControlRepeater" runat="server">
 <ItemTemplate>
  <asp:Label id="sTagName" runat="server" />
  <uc:FileControl id="sSource" runat="server" />
 </ItemTemplate>
</asp:Repeater>
   <bc:MessageControl id="ControlMessage" runat="server" />
   <asp:Label id="tSource" runat="server" />
   <uc:FileControl id="sourceFile" runat="server" />
   <asp:DropDownList id="faceFocus" runat="server" AutoPostBack="true" />
  </ContentTemplate></igtab:Tab>
 </Tabs>
</igtab:UltraWebTab>
<asp:Image id="modIcon" runat="server" />
<asp:Button id="updateModules" runat="server" />
<bc:MessageControl id="theMessage2" runat="server" />
<asp:Panel id="SystemMSG2" runat="server" />
<uc:EditorControl id="eSource" runat="server" />
</form>
</body>
</html>
