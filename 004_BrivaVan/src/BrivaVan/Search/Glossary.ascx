<%@ Control Inherits="BrivaVan.Search.Glossary" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<%@ Register TagPrefix="uc" TagName="SearchControl" Src="~/beldaVan/Control/SearchControl.ascx" %>
<asp:Label id="hiddenSearch" runat="server" />
<asp:Label id="pageIndex" runat="server" />
<asp:Label id="pageCount" runat="server" />
<asp:Label id="searchTitle" runat="server" />
<asp:LinkButton id="searchShow" runat="server" />
<asp:TextBox id="searchText" runat="server" />
<asp:DropDownList id="searchCriteria" runat="server" />
<asp:DropDownList id="searchFolder" runat="server" />
<asp:DropDownList id="searchType" runat="server" />
<asp:DropDownList id="searchDate" runat="server" />
<asp:CheckBox id="searchQuestion" runat="server" />
<asp:CheckBox id="searchBody" runat="server" />
<bc:MessageControl id="theMessage" runat="server" />
<asp:Button id="searchQuery" runat="server" />
<asp:Label id="resultsTitle" runat="server" />
<asp:Label id="lblPageCount" runat="server" />
<asp:Label id="RecordCount" runat="server" />
<asp:Repeater id="resultRepeater" runat="server" OnItemDataBound="resultRepeater_OnItemDataBound">
 <ItemTemplate>
  <uc:SearchControl id="resultSearch" runat="server" />
  <table><tr><td id="rowResult" runat="server"></td></tr></table>
  <asp:Label id="ClassHolder" runat="server" />
 </ItemTemplate>
</asp:Repeater>
<asp:Label id="noMessage" runat="server" />
<asp:DropDownList id="ps" runat="server" />
<asp:LinkButton id="updatebutton" runat="server" />
<asp:LinkButton id="Firstbutton" runat="server" />
<asp:LinkButton id="Prevbutton" runat="server" />
<asp:LinkButton id="Nextbutton" runat="server" />
<asp:LinkButton id="Lastbutton" runat="server" />
<table><tr id="rowSearchData" runat="server"></tr></table>
<table><tr id="rowFolder" runat="server"></tr></table>
<table><tr id="rowType" runat="server"></tr></table>
<table><tr id="rowSearchReply" runat="server"></tr></table>
<table><tr id="rowResultHeader" runat="server"></tr></table>
<table><tr id="rowNoResult" runat="server"></tr></table>
<table><tr id="rowResultFooter" runat="server"></tr></table>
<table id="PageOptions" runat="server"></table>
<asp:Label id="preNum" runat="server" />
