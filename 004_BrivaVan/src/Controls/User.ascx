<%@ Control Inherits="BrivaVan.Control.User" %>
<asp:HyperLink id="uImage" runat="server" />
<asp:HyperLink id="uFullName" runat="server" />
<asp:HyperLink id="uScreenName" runat="server" />
<asp:Label id="uEmail" runat="server" />
<asp:Label id="uWeb" runat="server" />
<table><tr id="rowImage" runat="server"></tr></table>
<table><tr id="rowSpace" runat="server"></tr></table>
