<%@ Control Inherits="beldaVan.Control.SectionTableControl" %>
<asp:DataGrid id="sectionGrid" runat="server" AutoGenerateColumns="false">
 <Columns><asp:TemplateColumn><ItemTemplate>
  <asp:Label id="sTitle" runat="server" />
  <asp:Label id="sNew" runat="server" />
  <asp:Label id="sOff" runat="server" />
  <asp:Label id="sInt" runat="server" />
  <asp:Label id="sExt" runat="server" />
 </ItemTemplate></asp:TemplateColumn></Columns>
</asp:DataGrid>
