<%@ Control Inherits="beldaVan.EditMods.EditConfig" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<%@ Register TagPrefix="iginput" Namespace="Infragistics.WebUI.WebDataInput" Assembly="Infragistics.WebUI.Shared" %>
<%@ Register TagPrefix="uc" TagName="GlobalControl" Src="~/beldaVan/Support/GlobalControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="ImageControl" Src="~/beldaVan/Support/ImageControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="SectionControl" Src="~/beldaVan/Support/SectionControl.ascx" %>
<%@ Register TagPrefix="igtab" Namespace="Infragistics.WebUI.UltraWebTab" Assembly="Infragistics.WebUI.Shared" %>
<asp:Button id="cfCancel" runat="server" />
<asp:Label id="prevID" runat="server" />
<table><tr id="rowForSure" runat="server"></tr></table>
<asp:Button id="btnAutoLocate" runat="server" />
<bc:MessageControl id="findMessage" runat="server" />
<table><tr id="rowFind" runat="server"></tr></table>
<asp:TextBox id="cfTitle" runat="server" />
<asp:TextBox id="cfName" runat="server" />
<asp:TextBox id="cfRelease" runat="server" />
<table><tr id="rowRequired" runat="server"></tr></table>
<table><tr id="rowPageBind" runat="server"></tr></table>
<asp:ImageButton id="cfReleaseBtn" runat="server" />
<asp:LinkButton id="updatecf" runat="server" />
<asp:LinkButton id="cancelcf" runat="server" />
<asp:HyperLink id="helpImage" runat="server" />
<bc:MessageControl id="theMessage" runat="server" />
<asp:Panel id="SystemMSG1" runat="server" />
<asp:Label id="curModuleID" runat="server" />
<asp:Label id="curcfID" runat="server" />
<asp:DropDownList id="cfPortals" runat="server" AutoPostBack="true" />
<asp:ListBox id="cfList" runat="server" />
<asp:ImageButton id="cfAddBtn" runat="server" />
<asp:ImageButton id="cfEditBtn" runat="server" />
<asp:ImageButton id="cfDeleteBtn" runat="server" />
<asp:ImageButton id="cfGroupBtn" runat="server" />
<asp:Panel id="EditcfPane" runat="server" />
<asp:Label id="curSettingsID" runat="server" />
<asp:TextBox id="curConfigName1" runat="server" />
<asp:ListBox id="SettingsList" runat="server" />
<asp:ImageButton id="SettingsEditBtn" runat="server" />
<asp:ImageButton id="SettingsAddBtn" runat="server" />
<asp:ImageButton id="SettingsReleaseBtn" runat="server" />
<asp:ImageButton id="SettingsDeleteBtn" runat="server" />
<asp:TextBox id="sTitle" runat="server" />
<asp:TextBox id="sName" runat="server" />
<asp:TextBox id="sDescription" runat="server" />
<asp:DropDownList id="sType" runat="server" />
<iginput:WebTextEdit id="sValue" runat="server" />
<asp:DropDownList id="sRelease" runat="server" />
<asp:CheckBox id="sRequired" runat="server" />
<asp:LinkButton id="updateSettings" runat="server" />
<asp:LinkButton id="cancelSettings" runat="server" />
<asp:Panel id="EditSettingsPane" runat="server" />
<asp:Label id="curPagesID" runat="server" />
<asp:TextBox id="curConfigName2" runat="server" />
<asp:ListBox id="PagesList" runat="server" />
<asp:ImageButton id="PagesEditBtn" runat="server" />
<asp:ImageButton id="PagesAddBtn" runat="server" />
<asp:ImageButton id="PagesReleaseBtn" runat="server" />
<asp:ImageButton id="PagesDeleteBtn" runat="server" />
<asp:TextBox id="pTitle" runat="server" />
<asp:TextBox id="pName" runat="server" />
<asp:TextBox id="pDescription" runat="server" />
<asp:DropDownList id="pModule" runat="server" />
<asp:ListBox id="lstTabs" runat="server" />
<asp:ListBox id="lstPages" runat="server" />
<asp:Label id="aPortalID" runat="server" />
<asp:Label id="aTabID" runat="server" />
<asp:Label id="aElID" runat="server" />
<asp:DropDownList id="pRelease" runat="server" />
<asp:LinkButton id="updatePages" runat="server" />
<asp:LinkButton id="cancelPages" runat="server" />
<asp:Panel id="EditPagesPane" runat="server" />
<bc:MessageControl id="theMessage2" runat="server" />
<asp:Panel id="SystemMSG2" runat="server" />
<table id="tblCF" runat="server"></table>
<table id="tblDetails" runat="server"></table>
<table id="tblTable" runat="server"></table>
<table id="Table1" runat="server"></table>
<asp:ImageButton id="SectionsDeleteBtn" runat="server" />
<asp:DropDownList id="cfFocus" runat="server" AutoPostBack="true" />
<asp:DropDownList id="cfPortalList" runat="server" AutoPostBack="true" />
<asp:LinkButton id="Firstbutton" runat="server" />
<asp:DropDownList id="lstTypes" runat="server" AutoPostBack="true" />
<asp:LinkButton id="Prevbutton" runat="server" />
<asp:Button id="btnGenerate" runat="server" />
<asp:LinkButton id="Nextbutton" runat="server" />
<asp:LinkButton id="Lastbutton" runat="server" />
<table id="PageOptions" runat="server"></table>
<table><tr id="rowGlobalType" runat="server"></tr></table>
<table><tr id="rowValue" runat="server"></tr></table>
<asp:LinkButton id="updatebutton" runat="server" />
<asp:Button id="btnAddMod" runat="server" />
<asp:Button id="readDir" runat="server" />
<table><tr id="rowSection" runat="server"></tr></table>
<asp:Label id="lblPageCount" runat="server" />
<asp:Label id="cfQPGUID" runat="server" />
<asp:Label id="cfMajor" runat="server" />
<asp:Label id="cfMinor" runat="server" />
<asp:Label id="cfRev" runat="server" />
<uc:SectionControl id="sSelectType" runat="server" />
<asp:DataGrid id="EnumGrid" runat="server" AutoGenerateColumns="false" AllowSorting="true" OnSortCommand="Sort_Grid" OnItemDataBound="EnumGrid_ItemDataBound">
 <Columns><asp:TemplateColumn><ItemTemplate>
  <asp:Label id="eName" runat="server" />
  <asp:Label id="eCode" runat="server" />
  <asp:HyperLink id="eValue" runat="server" />
  <asp:Label id="eStatus" runat="server" />
  <asp:Label id="eSection" runat="server" />
  <asp:LinkButton id="eTitle" runat="server" />
  <asp:Label id="eConfig" runat="server" />
  <asp:Label id="eGlobalType" runat="server" />
 </ItemTemplate></asp:TemplateColumn></Columns>
</asp:DataGrid>
<asp:HyperLink id="showPage" runat="server" />
<asp:Label id="curSort" runat="server" />
<asp:Label id="curSectionsID" runat="server" />
<asp:TextBox id="curConfigName3" runat="server" />
<asp:ListBox id="SectionsList" runat="server" />
<asp:Label id="RecordCount" runat="server" />
<asp:ImageButton id="SectionsEditBtn" runat="server" />
<asp:ImageButton id="SectionsAddBtn" runat="server" />
<asp:ImageButton id="SectionsReleaseBtn" runat="server" />
<asp:DropDownList id="ps" runat="server" AutoPostBack="true" />
<asp:LinkButton id="updateSections" runat="server" />
<asp:LinkButton id="cancelSections" runat="server" />
<asp:Panel id="EditSectionsPane" runat="server" />
<asp:ImageButton id="PagesCreateBtn" runat="server" />
<table><tr id="rowConfigSection" runat="server"></tr></table>
<asp:DropDownList id="Dropdownlist1" runat="server" />
<asp:TextBox id="cfDescription" runat="server" />
<table><tr id="rowName" runat="server"></tr></table>
<table><tr id="rowMaster" runat="server"></tr></table>
<asp:LinkButton id="filterbutton" runat="server" />
<asp:DropDownList id="cfMaster" runat="server" AutoPostBack="true" />
<asp:DropDownList id="artFilter" runat="server" />
<bc:MessageControl id="msgDeleteWarning" runat="server" />
<asp:Button id="cfOK" runat="server" />
<uc:GlobalControl id="sGlobalType" runat="server" />
<table><tr id="rowSRelease" runat="server"></tr></table>
<igtab:UltraWebTab id="tabSection" runat="server">
 <Tabs>
  <igtab:Tab Key="Tab1" Text="Tab1"><ContentTemplate>
   <asp:TextBox id="cPanelSrc" runat="server" />
   <asp:TextBox id="cPrintSrc" runat="server" />
   <asp:TextBox id="cXMLSrc" runat="server" />
   <asp:DropDownList id="cReleaseVal" runat="server" />
   <asp:TextBox id="cImageField" runat="server" />
   <asp:TextBox id="cCacheData" runat="server" />
   <asp:TextBox id="cAuthField" runat="server" />
   <asp:TextBox id="cTreeField" runat="server" />
   <asp:TextBox id="cListField" runat="server" />
   <asp:TextBox id="cDateField" runat="server" />
   <asp:TextBox id="cSearchField" runat="server" />
   <asp:TextBox id="cTitle" runat="server" />
   <asp:CheckBox id="cRecordStats" runat="server" />
   <uc:GlobalControl id="cGlobalType" runat="server" />
   <uc:ImageControl id="cDefaultIcon" runat="server" />
   <asp:TextBox id="cName" runat="server" />
   <asp:TextBox id="cCode" runat="server" />
   <asp:TextBox id="cEnum" runat="server" />
   <asp:DropDownList id="cConfigTablesID" runat="server" />
   <asp:TextBox id="cConfigLink" runat="server" />
   <asp:TextBox id="cEditLink" runat="server" />
   <asp:TextBox id="cIDField" runat="server" />
   <asp:TextBox id="cTitleField" runat="server" />
   <asp:TextBox id="cDescField" runat="server" />
   <asp:TextBox id="cFromField" runat="server" />
   <asp:TextBox id="cOrderBy" runat="server" />
   <asp:TextBox id="cPortalField" runat="server" />
   <asp:CheckBox id="cUseCTabIndex" runat="server" />
   <asp:CheckBox id="cUseCTabID" runat="server" />
   <asp:DropDownList id="cUseStartDir" runat="server" />
   <asp:TextBox id="cDescription" runat="server" />
   <asp:DropDownList id="cRelease" runat="server" />
  </ContentTemplate></igtab:Tab>
 </Tabs>
</igtab:UltraWebTab>
<asp:Label id="lblNoRecords_1" runat="server" />
<asp:HyperLink id="lblNoRecords_2" runat="server" />
<table><tr id="rowPRelease" runat="server"></tr></table>
