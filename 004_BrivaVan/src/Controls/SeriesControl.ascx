<%@ Control Inherits="BrivaVan.Control.SeriesControl" %>
<asp:Label id="resultsTitle" runat="server" />
<asp:Label id="lblPageCount" runat="server" />
<asp:Label id="RecordCount" runat="server" />
<asp:Label id="lblNoRecords_1" runat="server" />
<asp:HyperLink id="lblNoRecords_2" runat="server" />
<asp:DataGrid id="GraphGrid" runat="server" AutoGenerateColumns="false">
 <Columns><asp:TemplateColumn><ItemTemplate>
  <asp:HyperLink id="sTitle" runat="server" />
  <asp:Label id="sValue" runat="server" />
 </ItemTemplate></asp:TemplateColumn></Columns>
</asp:DataGrid>
<asp:DropDownList id="ps" runat="server" />
<asp:LinkButton id="updatebutton" runat="server" />
<asp:DropDownList id="artFilter" runat="server" />
<asp:LinkButton id="filterbutton" runat="server" />
<asp:LinkButton id="Firstbutton" runat="server" />
<asp:LinkButton id="Prevbutton" runat="server" />
<asp:LinkButton id="Nextbutton" runat="server" />
<asp:LinkButton id="Lastbutton" runat="server" />
<table><tr id="rowResultHeader" runat="server"></tr></table>
<table><tr id="rowItemHeader" runat="server"></tr></table>
<table><tr id="rowResultFooter" runat="server"></tr></table>
<table id="PageOptions" runat="server"></table>
