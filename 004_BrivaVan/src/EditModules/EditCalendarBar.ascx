<%@ Control Inherits="BrivaVan.EditMods.EditCalendarBar" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<%@ Register TagPrefix="igtab" Namespace="Infragistics.WebUI.UltraWebTab" Assembly="Infragistics.WebUI.Shared" %>
<%@ Register TagPrefix="uc" TagName="GlobalControl" Src="~/beldaVan/Support/GlobalControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="PageControl" Src="~/beldaVan/Support/PageControl.ascx" %>
<%@ Register TagPrefix="dune" Namespace="Dune5.WebControls" Assembly="Dune5.WebControls" %>
<%@ Register TagPrefix="uc" TagName="CssControl" Src="~/beldaVan/Support/CssControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="ColorControl" Src="~/beldaVan/Support/ColorControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="SectionControl" Src="~/beldaVan/Support/SectionControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="ImageControl" Src="~/beldaVan/Support/ImageControl.ascx" %>
<asp:HyperLink id="helpImage" runat="server" />
<bc:MessageControl id="theMessage" runat="server" />
<asp:Panel id="SystemMSG1" runat="server" />
<asp:DropDownList id="PortalList" runat="server" AutoPostBack="true" />
<asp:ListBox id="CalendarList" runat="server" />
<asp:ImageButton id="CalendarReleaseBtn" runat="server" />
<asp:ImageButton id="CalendarEditBtn" runat="server" />
<asp:ImageButton id="CalendarAddBtn" runat="server" />
<asp:ImageButton id="CalendarDeleteBtn" runat="server" />
<asp:ImageButton id="CalendarGroupBtn" runat="server" />
<igtab:UltraWebTab id="tabCalendar" runat="server">
 <Tabs>
  <igtab:Tab Key="Tab1" Text="Tab1"><ContentTemplate>
   <asp:TextBox id="cIName" runat="server" />
   <asp:DropDownList id="cPortalID" runat="server" />
   <uc:GlobalControl id="cCalendarType" runat="server" />
   <asp:TextBox id="cTitle" runat="server" />
   <uc:PageControl id="cPageSelect" runat="server" />
   <dune:DateTimePicker id="cStartDate" runat="server" />
   <dune:DateTimePicker id="cEndDate" runat="server" />
   <asp:Button id="cSetDate" runat="server" />
   <asp:DropDownList id="cRelease" runat="server" />
   <asp:DropDownList id="cShowTitle" runat="server" />
   <asp:DropDownList id="cDayOfWeek" runat="server" />
   <asp:DropDownList id="cNextPrev" runat="server" />
   <asp:DropDownList id="cTitleType" runat="server" />
   <asp:DropDownList id="cDisplayTitle" runat="server" />
   <asp:DropDownList id="cDisplayFooter" runat="server" />
   <asp:DropDownList id="cDisplayNextPrev" runat="server" />
   <asp:DropDownList id="cDisplayMonth" runat="server" />
   <asp:DropDownList id="cDisplayYear" runat="server" />
   <asp:DropDownList id="cPresets" runat="server" />
   <asp:DropDownList id="cVisibleDay" runat="server" />
   <asp:DropDownList id="cGridlines" runat="server" />
   <uc:CssControl id="cWeekendDayStyle" runat="server" />
   <uc:CssControl id="cDayStyle" runat="server" />
   <uc:CssControl id="cOtherMonthDayStyle" runat="server" />
   <uc:CssControl id="cTitleStyle" runat="server" />
   <uc:CssControl id="cFooterStyle" runat="server" />
   <uc:CssControl id="cTodayStyle" runat="server" />
   <uc:CssControl id="cSelectedDayStyle" runat="server" />
   <uc:CssControl id="cNextPrevStyle" runat="server" />
   <uc:CssControl id="cDayHeader" runat="server" />
   <uc:CssControl id="cDropdownStyle" runat="server" />
   <asp:TextBox id="cAppendVars" runat="server" />
  </ContentTemplate></igtab:Tab>
 </Tabs>
</igtab:UltraWebTab>
<asp:LinkButton id="updateCalendar" runat="server" />
<asp:LinkButton id="cancelCalendar" runat="server" />
<asp:Panel id="EditCalendarPane" runat="server" />
<asp:TextBox id="curSeriesName" runat="server" />
<asp:ListBox id="SeriesList" runat="server" />
<asp:ImageButton id="SeriesReleaseBtn" runat="server" />
<asp:ImageButton id="SeriesEditBtn" runat="server" />
<asp:ImageButton id="SeriesAddBtn" runat="server" />
<asp:ImageButton id="SeriesDeleteBtn" runat="server" />
<igtab:UltraWebTab id="tabSeries" runat="server">
 <Tabs>
  <igtab:Tab Key="Tab1" Text="Tab1"><ContentTemplate>
   <uc:ColorControl id="sCalColor" runat="server" />
   <asp:TextBox id="pIName" runat="server" />
   <asp:DropDownList id="pCalendarType" runat="server" AutoPostBack="true" />
   <asp:TextBox id="pNumElements" runat="server" />
   <asp:DropDownList id="pListType" runat="server" />
   <asp:DropDownList id="pUserFilter" runat="server" />
   <uc:GlobalControl id="pFilter" runat="server" />
   <uc:PageControl id="pPageSelect" runat="server" />
   <uc:SectionControl id="pSelectType" runat="server" />
   <uc:ImageControl id="pDefaultIcon" runat="server" />
   <asp:DropDownList id="pRelease" runat="server" />
   <asp:DropDownList id="pShowIcon" runat="server" />
   <asp:TextBox id="pCSSHighlight" runat="server" />
   <asp:TextBox id="pAppendVars" runat="server" />
   <asp:DropDownList id="pCalendarStyle" runat="server" />
   <asp:TextBox id="pDateField" runat="server" />
  </ContentTemplate></igtab:Tab>
 </Tabs>
</igtab:UltraWebTab>
<asp:LinkButton id="updateSeries" runat="server" />
<asp:LinkButton id="cancelSeries" runat="server" />
<asp:Panel id="EditSeriesPane" runat="server" />
<bc:MessageControl id="theMessage2" runat="server" />
<asp:Panel id="SystemMSG2" runat="server" />
<table id="tblSeries" runat="server"></table>
