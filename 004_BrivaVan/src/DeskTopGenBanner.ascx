<%@ Control Inherits="beldaVan.DeskTopGenBanner" %>
<table width="100%">
  <tr><td id="cellLogo" runat="server"><img id="theLogo" runat="server" alt="" /></td><td id="cellMenu" runat="server"><img id="theMenu" runat="server" alt="" /></td>
    <td><asp:HyperLink id="HomeImage" runat="server" /><asp:HyperLink id="HomeLink" runat="server" /> <asp:HyperLink id="ReturnImage" runat="server" /><asp:HyperLink id="ReturnLink" runat="server" />
      <asp:HyperLink id="LoginImage" runat="server" /><asp:HyperLink id="LoginLink" runat="server" /> <asp:HyperLink id="LogoutImage" runat="server" /><asp:HyperLink id="LogoutLink" runat="server" />
      <asp:HyperLink id="CacheLink" runat="server" /> <asp:HyperLink id="MyMessage" runat="server" /> <asp:DropDownList id="ddStyle" runat="server" AutoPostBack="true" /></td>
    <td id="cellEdit" runat="server"><asp:Label id="IsHeader" runat="server" /></td></tr>
  <tr id="rowExtras" runat="server"><td colspan="4"></td></tr>
</table>
