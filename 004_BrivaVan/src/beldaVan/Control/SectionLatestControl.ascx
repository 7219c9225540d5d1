<%@ Control Inherits="beldaVan.Control.SectionLatestControl" %>
<asp:DataGrid id="sectionGrid" runat="server" AutoGenerateColumns="false">
 <Columns><asp:TemplateColumn><ItemTemplate>
  <asp:CheckBox id="sCheck" runat="server" />
  <asp:HyperLink id="sTitle" runat="server" />
  <asp:HyperLink id="editLink" runat="server" />
  <asp:Label id="sDate" runat="server" />
 </ItemTemplate></asp:TemplateColumn></Columns>
</asp:DataGrid>
