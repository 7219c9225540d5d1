<%@ Control Inherits="BrivaVan.EditMods.EditGraph" %>
<%@ Register TagPrefix="igtab" Namespace="Infragistics.WebUI.UltraWebTab" Assembly="Infragistics.WebUI.Shared" %>
<%@ Register TagPrefix="uc" TagName="CssControl" Src="~/beldaVan/Support/CssControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="ColorControl" Src="~/beldaVan/Support/ColorControl.ascx" %>
<%@ Register TagPrefix="dune" Namespace="Dune5.WebControls" Assembly="Dune5.WebControls" %>
<%@ Register TagPrefix="uc" TagName="GlobalControl" Src="~/beldaVan/Support/GlobalControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="SectionControl" Src="~/beldaVan/Support/SectionControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="PageControl" Src="~/beldaVan/Support/PageControl.ascx" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<table id="tblSeries" runat="server"></table>
<asp:ImageButton id="StatsGroupBtn" runat="server" />
<igtab:UltraWebTab id="tabGraph" runat="server">
 <Tabs>
  <igtab:Tab Key="Tab1" Text="Tab1"><ContentTemplate>
   <asp:TextBox id="sTitle" runat="server" />
   <asp:DropDownList id="sPortalID" runat="server" />
   <asp:TextBox id="sHeader" runat="server" />
   <asp:TextBox id="sFooter" runat="server" />
   <asp:TextBox id="sNumOfElements" runat="server" />
   <asp:DropDownList id="sChartPeriod" runat="server" />
   <asp:DropDownList id="sOutputType" runat="server" />
   <asp:DropDownList id="sRelease" runat="server" />
   <asp:CheckBox id="sShowGraph" runat="server" />
   <asp:CheckBox id="sShowData" runat="server" />
   <asp:CheckBox id="sShowPaging" runat="server" />
   <asp:DropDownList id="sGraphType" runat="server" />
   <asp:TextBox id="sGraphWidth" runat="server" />
   <asp:TextBox id="sGraphHeight" runat="server" />
   <uc:CssControl id="sCSSHighlight" runat="server" />
   <uc:ColorControl id="sGraphColor" runat="server" />
   <asp:DropDownList id="sGraphScroll" runat="server" />
   <asp:DropDownList id="sLegendMode" runat="server" />
   <asp:TextBox id="sLegendFormat" runat="server" />
  </ContentTemplate></igtab:Tab>
 </Tabs>
</igtab:UltraWebTab>
<igtab:UltraWebTab id="tabSeries" runat="server">
 <Tabs>
  <igtab:Tab Key="Tab1" Text="Tab1"><ContentTemplate>
   <asp:TextBox id="pName" runat="server" />
   <asp:TextBox id="pDateField" runat="server" />
   <asp:DropDownList id="pGraphStyle" runat="server" />
   <asp:DropDownList id="pGraphType" runat="server" />
   <asp:DropDownList id="pDataFormat" runat="server" />
   <asp:DropDownList id="pListType" runat="server" />
   <dune:DateTimePicker id="pDate" runat="server" />
   <asp:Button id="pSetDate" runat="server" />
   <asp:DropDownList id="pRelease" runat="server" />
   <uc:GlobalControl id="pFilter" runat="server" />
   <asp:TextBox id="pAppendVars" runat="server" />
   <uc:SectionControl id="pSelectType" runat="server" />
   <uc:PageControl id="pPageType" runat="server" />
   <uc:SectionControl id="pSectionType" runat="server" />
   <asp:DropDownList id="pObeyIgnore" runat="server" />
  </ContentTemplate></igtab:Tab>
 </Tabs>
</igtab:UltraWebTab>
<asp:TextBox id="curSeriesName" runat="server" />
<asp:ListBox id="SeriesList" runat="server" />
<asp:ImageButton id="SeriesReleaseBtn" runat="server" />
<asp:ImageButton id="SeriesEditBtn" runat="server" />
<asp:ImageButton id="SeriesAddBtn" runat="server" />
<asp:ImageButton id="SeriesDeleteBtn" runat="server" />
<asp:LinkButton id="updateSeries" runat="server" />
<asp:LinkButton id="cancelSeries" runat="server" />
<asp:Panel id="EditSeriesPane" runat="server" />
<asp:HyperLink id="helpImage" runat="server" />
<bc:MessageControl id="theMessage" runat="server" />
<asp:Panel id="SystemMSG1" runat="server" />
<asp:DropDownList id="PortalList" runat="server" AutoPostBack="true" />
<asp:ListBox id="StatsList" runat="server" />
<asp:ImageButton id="StatsReleaseBtn" runat="server" />
<asp:ImageButton id="StatsEditBtn" runat="server" />
<asp:ImageButton id="StatsAddBtn" runat="server" />
<asp:ImageButton id="StatsDeleteBtn" runat="server" />
<asp:LinkButton id="updateStats" runat="server" />
<asp:LinkButton id="cancelStats" runat="server" />
<asp:Panel id="EditStatsPane" runat="server" />
<bc:MessageControl id="theMessage2" runat="server" />
<asp:Panel id="SystemMSG2" runat="server" />
