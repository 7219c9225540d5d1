<%@ Control Inherits="beldaVan.EditMods.EditPage" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<%@ Register TagPrefix="uc" TagName="GlobalControl" Src="~/beldaVan/Support/GlobalControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="SectionControl" Src="~/beldaVan/Support/SectionControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="PageControl" Src="~/beldaVan/Support/PageControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="ImageControl" Src="~/beldaVan/Support/ImageControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="CssControl" Src="~/beldaVan/Support/CssControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="EditorControl" Src="~/beldaVan/Support/EditorControl.ascx" %>
<%@ Register TagPrefix="igtab" Namespace="Infragistics.WebUI.UltraWebTab" Assembly="Infragistics.WebUI.Shared" %>
<asp:Label id="lblNoRecords_1" runat="server" />
<asp:HyperLink id="lblNoRecords_2" runat="server" />
<asp:Label id="lblPageCount" runat="server" />
<asp:Label id="RecordCount" runat="server" />
<asp:DropDownList id="ps" runat="server" />
<asp:LinkButton id="updatebutton" runat="server" />
<asp:LinkButton id="Firstbutton" runat="server" />
<asp:LinkButton id="Prevbutton" runat="server" />
<asp:LinkButton id="Nextbutton" runat="server" />
<asp:LinkButton id="Lastbutton" runat="server" />
<table id="PageOptions" runat="server"></table>
<asp:DropDownList id="enumList" runat="server" AutoPostBack="true" />
<asp:Label id="curSort" runat="server" />
<asp:DataGrid id="EnumGrid" runat="server" AutoGenerateColumns="false" AllowSorting="true" OnSortCommand="Sort_Grid" OnItemDataBound="EnumGrid_ItemDataBound">
 <Columns><asp:TemplateColumn><ItemTemplate>
  <asp:Label id="eVisible" runat="server" />
  <asp:LinkButton id="eTitle" runat="server" />
  <asp:HyperLink id="eType" runat="server" />
  <asp:Label id="eReturn" runat="server" />
  <asp:Label id="eLogin" runat="server" />
  <asp:Label id="eSecure" runat="server" />
  <asp:Label id="eStatus" runat="server" />
  <asp:LinkButton id="eDelete" runat="server" />
 </ItemTemplate></asp:TemplateColumn></Columns>
</asp:DataGrid>
<bc:MessageControl id="theMessage" runat="server" />
<asp:Label id="curPageBarID" runat="server" />
<asp:DropDownList id="PortalList" runat="server" AutoPostBack="true" />
<asp:DropDownList id="TabList" runat="server" AutoPostBack="true" />
<asp:Panel id="EditPagePane" runat="server" />
<bc:MessageControl id="theMessage2" runat="server" />
<asp:DropDownList id="artFilter" runat="server" />
<asp:LinkButton id="filterbutton" runat="server" />
<table id="tblDisplay" runat="server"></table>
<asp:TextBox id="pURL" runat="server" />
<asp:DropDownList id="pItemType" runat="server" />
<asp:TextBox id="pItemID" runat="server" />
<asp:Panel id="SystemMSG2" runat="server" />
<asp:Button id="syncCFooterFace" runat="server" />
<asp:Button id="syncCFooterAll" runat="server" />
<asp:Button id="syncCHeaderFace" runat="server" />
<asp:Button id="syncCHeaderAll" runat="server" />
<asp:ImageButton id="PageViewBtn" runat="server" />
<asp:ListBox id="PageList" runat="server" />
<asp:ImageButton id="PageUpBtn" runat="server" />
<asp:ImageButton id="PageDownBtn" runat="server" />
<asp:ImageButton id="PageEditBtn" runat="server" />
<asp:Label id="curModuleID" runat="server" />
<asp:ImageButton id="PageAddBtn" runat="server" />
<asp:HyperLink id="PageLayout" runat="server" />
<asp:Panel id="SystemMSG1" runat="server" />
<asp:ImageButton id="PageReleaseBtn" runat="server" />
<asp:ImageButton id="PageDeleteBtn" runat="server" />
<asp:Button id="updatePage" runat="server" />
<asp:Button id="cancelPage" runat="server" />
<asp:Label id="titlePortalID" runat="server" />
<asp:Label id="titleRelease" runat="server" />
<asp:HyperLink id="helpImage" runat="server" />
<asp:Label id="curSelect" runat="server" />
<asp:DropDownList id="PageTypes" runat="server" AutoPostBack="true" />
<igtab:UltraWebTab id="tabPage" runat="server">
 <Tabs>
  <igtab:Tab Key="Tab1" Text="Tab1"><ContentTemplate>
   <asp:DropDownList id="pTitleBar" runat="server" />
   <asp:DropDownList id="pTabList" runat="server" />
   <asp:DropDownList id="pStatusBar" runat="server" />
   <asp:DropDownList id="pMenuBar" runat="server" />
   <asp:DropDownList id="pFacesID" runat="server" />
   <asp:DropDownList id="pSkinsID" runat="server" />
   <uc:GlobalControl id="pPageTypeID" runat="server" />
   <asp:TextBox id="pMetaRefresh" runat="server" />
   <asp:TextBox id="pMetaLocation" runat="server" />
   <asp:TextBox id="pPageTop" runat="server" />
   <asp:TextBox id="pPageOnLoad" runat="server" />
   <asp:TextBox id="pPageOnRefresh" runat="server" />
   <asp:TextBox id="pMetaAbstract" runat="server" />
   <asp:TextBox id="pMetaAuthor" runat="server" />
   <asp:TextBox id="pMetaKeyword" runat="server" />
   <asp:TextBox id="pMetaDescription" runat="server" />
   <asp:TextBox id="pMetaCopyright" runat="server" />
   <asp:TextBox id="pMetaRevisit" runat="server" />
   <asp:TextBox id="pMetaExpire" runat="server" />
   <asp:DropDownList id="pMetaRobots" runat="server" />
   <asp:CheckBox id="pIsStart" runat="server" />
   <uc:SectionControl id="pSelectType" runat="server" />
   <uc:PageControl id="pPageType" runat="server" />
   <asp:DropDownList id="pPopupBar" runat="server" />
   <asp:DropDownList id="pTabs" runat="server" />
   <asp:CheckBox id="pSecure" runat="server" />
   <uc:ImageControl id="pImageOff" runat="server" />
   <uc:ImageControl id="pImageOn" runat="server" />
   <asp:Label id="pOrder" runat="server" />
   <asp:DropDownList id="pRelease" runat="server" />
   <asp:TextBox id="pTitle" runat="server" />
   <asp:TextBox id="pMobile" runat="server" />
   <asp:CheckBoxList id="pViewRoles" runat="server" />
   <asp:TextBox id="pColLeft" runat="server" />
   <asp:TextBox id="pColCenter" runat="server" />
   <asp:TextBox id="pColRight" runat="server" />
   <uc:CssControl id="pCSSHeader" runat="server" />
   <uc:CssControl id="pCSSLeft" runat="server" />
   <uc:CssControl id="pCSSCenter" runat="server" />
   <uc:CssControl id="pCSSRight" runat="server" />
   <uc:CssControl id="pCSSFooter" runat="server" />
   <uc:EditorControl id="pDescription" runat="server" />
   <asp:CheckBox id="pLogin" runat="server" />
   <asp:CheckBox id="pReturnTo" runat="server" />
   <asp:CheckBox id="pShowMobile" runat="server" />
   <asp:DropDownList id="pStatus" runat="server" />
   <asp:DropDownList id="pLockContent" runat="server" />
   <asp:DropDownList id="pColAHeader" runat="server" />
   <asp:DropDownList id="pColVHeader" runat="server" />
   <asp:TextBox id="pColHeader" runat="server" />
   <asp:DropDownList id="pColAFooter" runat="server" />
   <asp:DropDownList id="pColVFooter" runat="server" />
   <asp:TextBox id="pColFooter" runat="server" />
   <asp:DropDownList id="pColALeft" runat="server" />
   <asp:DropDownList id="pColVLeft" runat="server" />
   <asp:DropDownList id="pColACenter" runat="server" />
   <asp:DropDownList id="pColVCenter" runat="server" />
   <asp:DropDownList id="pColARight" runat="server" />
   <asp:DropDownList id="pColVRight" runat="server" />
   <asp:Button id="syncTitleFace" runat="server" />
   <asp:Button id="syncTitleAll" runat="server" />
   <asp:Button id="syncPanelFace" runat="server" />
   <asp:Button id="syncPanelAll" runat="server" />
   <asp:Button id="syncStatusFace" runat="server" />
   <asp:Button id="syncStatusAll" runat="server" />
   <asp:Button id="syncMenuFace" runat="server" />
   <asp:Button id="syncMenuAll" runat="server" />
   <asp:Button id="syncFaceAll" runat="server" />
   <asp:Button id="syncSkinFace" runat="server" />
   <asp:Button id="syncSkinAll" runat="server" />
   <asp:Button id="syncCLeftFace" runat="server" />
   <asp:Button id="syncCLeftAll" runat="server" />
   <asp:Button id="syncCCenterFace" runat="server" />
   <asp:Button id="syncCCenterAll" runat="server" />
   <asp:Button id="syncCRightFace" runat="server" />
   <asp:Button id="syncCRightAll" runat="server" />
   <asp:Button id="syncSHeaderFace" runat="server" />
   <asp:Button id="syncSHeaderAll" runat="server" />
   <asp:Button id="syncSLeftFace" runat="server" />
   <asp:Button id="syncSLeftAll" runat="server" />
   <asp:Button id="syncSCenterFace" runat="server" />
   <asp:Button id="syncSCenterAll" runat="server" />
   <asp:Button id="syncSRightFace" runat="server" />
   <asp:Button id="syncSRightAll" runat="server" />
   <asp:Button id="syncSFooterFace" runat="server" />
   <asp:Button id="syncSFooterAll" runat="server" />
   <asp:Button id="syncPopupFace" runat="server" />
   <asp:Button id="syncPopupAll" runat="server" />
   <asp:Button id="editPopupBar" runat="server" />
   <asp:DropDownList id="pAutoKeyword" runat="server" />
   <asp:Button id="editSkinBar" runat="server" />
   <asp:Button id="editFaceBar" runat="server" />
   <asp:Button id="editMenuBar" runat="server" />
   <asp:Button id="editStatusBar" runat="server" />
   <asp:Button id="editPanelBar" runat="server" />
   <asp:Button id="editTitleBar" runat="server" />
  </ContentTemplate></igtab:Tab>
  <igtab:Tab Key="Tab2" Text="Tab2" />
  <igtab:Tab Key="Tab3" Text="Tab3" />
  <igtab:Tab Key="Tab4" Text="Tab4" />
  <igtab:Tab Key="Tab5" Text="Tab5" />
  <igtab:Tab Key="Tab6" Text="Tab6" />
 </Tabs>
</igtab:UltraWebTab>
<asp:Button id="updateNavigate" runat="server" />
