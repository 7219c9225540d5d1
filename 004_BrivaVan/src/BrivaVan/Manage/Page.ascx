<%@ Control Inherits="BrivaVan.Manage.Page" %>
<%@ Register TagPrefix="igtab" Namespace="Infragistics.WebUI.UltraWebTab" Assembly="Infragistics.WebUI.Shared" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<%@ Register TagPrefix="uc" TagName="GlobalControl" Src="~/beldaVan/Support/GlobalControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="SectionControl" Src="~/beldaVan/Support/SectionControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="PageControl" Src="~/beldaVan/Support/PageControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="ImageControl" Src="~/beldaVan/Support/ImageControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="CssControl" Src="~/beldaVan/Support/CssControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="EditorControl" Src="~/beldaVan/Support/EditorControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="PagePanel" Src="~/beldaVan/Control/PagePanel.ascx" %>
<%@ Register TagPrefix="uc" TagName="MultiEditControl" Src="~/beldaVan/Control/MultiEditControl.ascx" %>
<asp:LinkButton id="updatebutton" runat="server" />
<asp:DropDownList id="pageStatus" runat="server" />
<asp:DropDownList id="pageState" runat="server" />
<asp:LinkButton id="filterbutton" runat="server" />
<asp:ImageButton id="Firstbutton" runat="server" />
<asp:ImageButton id="Prevbutton" runat="server" />
<asp:ImageButton id="Nextbutton" runat="server" />
<asp:ImageButton id="Lastbutton" runat="server" />
<asp:HyperLink id="showPageListing" runat="server" />
<asp:ImageButton id="updatePage" runat="server" />
<asp:ImageButton id="cancelPage" runat="server" />
<igtab:UltraWebTab id="tabPage" runat="server" />
<bc:MessageControl id="theMessage2" runat="server" />
<asp:Panel id="SystemMSG2" runat="server" />
<table id="tablePanel" runat="server"></table>
<table id="tblInfo" runat="server"></table>
<table><tr id="IsInfo" runat="server"></tr></table>
<table><tr id="NoInfo" runat="server"></tr></table>
<table id="tblPageList" runat="server"></table>
<table id="PageOptions" runat="server"></table>
<table id="tblPageEdit" runat="server"></table>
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
<asp:DropDownList id="pTitleBar" runat="server" />
<asp:DropDownList id="pTabList" runat="server" />
<asp:DropDownList id="pPopupBar" runat="server" />
<asp:DropDownList id="pStatusBar" runat="server" />
<asp:DropDownList id="pMenuBar" runat="server" />
<asp:DropDownList id="pFacesID" runat="server" />
<asp:DropDownList id="pSkinsID" runat="server" />
<asp:DropDownList id="pTabs" runat="server" />
<asp:CheckBox id="pSecure" runat="server" />
<uc:ImageControl id="pImageOff" runat="server" />
<uc:ImageControl id="pImageOn" runat="server" />
<asp:Label id="pOrder" runat="server" />
<asp:DropDownList id="pRelease" runat="server" />
<asp:TextBox id="pTitle" runat="server" />
<asp:TextBox id="pMobile" runat="server" />
<asp:TextBox id="pURL" runat="server" />
<asp:CheckBoxList id="pViewRoles" runat="server" />
<asp:TextBox id="pColLeft" runat="server" />
<asp:TextBox id="pColCenter" runat="server" />
<asp:TextBox id="pColRight" runat="server" />
<uc:CssControl id="pCSSHeader" runat="server" />
<uc:CssControl id="pCSSLeft" runat="server" />
<uc:CssControl id="pCSSCenter" runat="server" />
<uc:CssControl id="pCSSRight" runat="server" />
<uc:CssControl id="pCSSFooter" runat="server" />
<asp:DropDownList id="pItemType" runat="server" />
<asp:TextBox id="pItemID" runat="server" />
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
<asp:Button id="syncMenuFace" runat="server" />
<asp:Button id="syncStatusAll" runat="server" />
<asp:Button id="syncStatusFace" runat="server" />
<asp:Button id="syncPanelAll" runat="server" />
<asp:Button id="syncPanelFace" runat="server" />
<asp:Button id="syncFaceAll" runat="server" />
<asp:Button id="syncSkinFace" runat="server" />
<asp:Button id="syncSkinAll" runat="server" />
<asp:Button id="syncCLeftFace" runat="server" />
<asp:Button id="syncTitleAll" runat="server" />
<asp:Button id="syncCLeftAll" runat="server" />
<asp:Button id="syncCCenterFace" runat="server" />
<asp:Button id="syncTitleFace" runat="server" />
<asp:DropDownList id="pColVRight" runat="server" />
<asp:DropDownList id="pColARight" runat="server" />
<asp:DropDownList id="pColVCenter" runat="server" />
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
<asp:ImageButton id="prevItem" runat="server" />
<asp:Button id="syncSRightAll" runat="server" />
<asp:ImageButton id="nextItem" runat="server" />
<asp:Button id="syncSFooterFace" runat="server" />
<asp:Button id="syncSFooterAll" runat="server" />
<asp:Button id="syncCFooterFace" runat="server" />
<asp:Panel id="SystemMSG1" runat="server" />
<asp:Button id="syncCFooterAll" runat="server" />
<bc:MessageControl id="theMessage" runat="server" />
<uc:PagePanel id="gPanel" runat="server" />
<asp:Button id="syncCHeaderFace" runat="server" />
<asp:Button id="syncCHeaderAll" runat="server" />
<asp:Button id="syncPopupFace" runat="server" />
<asp:DataGrid id="EnumGrid" runat="server" AutoGenerateColumns="false" AllowSorting="true">
 <Columns><asp:TemplateColumn><ItemTemplate>
  <asp:CheckBox id="eCheck" runat="server" />
  <asp:HyperLink id="eSelect" runat="server" />
  <asp:Label id="eStatus" runat="server" />
  <asp:Label id="eState" runat="server" />
  <asp:HyperLink id="eTitle" runat="server" />
 </ItemTemplate></asp:TemplateColumn></Columns>
</asp:DataGrid>
<asp:Label id="curSort" runat="server" />
<asp:Button id="syncPopupAll" runat="server" />
<asp:DropDownList id="PortalList" runat="server" AutoPostBack="true" />
<asp:Button id="editPopupBar" runat="server" />
<table id="tblList" runat="server"></table>
<asp:Label id="noPage" runat="server" />
<asp:ImageButton id="addPage" runat="server" />
<asp:Image id="imgPListing" runat="server" />
<uc:MultiEditControl id="mMultiEdit" runat="server" />
<asp:Label id="lblPageCount" runat="server" />
<asp:Label id="RecordCount" runat="server" />
<asp:Label id="lblNoRecords_1" runat="server" />
<asp:DropDownList id="ps" runat="server" />
<asp:HyperLink id="showPanel" runat="server" />
<asp:Button id="syncMenuAll" runat="server" />
<asp:Button id="editTitleBar" runat="server" />
<asp:Button id="editPanelBar" runat="server" />
<asp:Image id="imgPanel" runat="server" />
<asp:Button id="editStatusBar" runat="server" />
<asp:Button id="editMenuBar" runat="server" />
<asp:Button id="editFaceBar" runat="server" />
<asp:Button id="editSkinBar" runat="server" />
<asp:DropDownList id="pAutoKeyword" runat="server" />
