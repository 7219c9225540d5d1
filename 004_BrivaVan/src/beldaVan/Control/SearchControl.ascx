<%@ Control Inherits="beldaVan.Control.SearchControl" %>
<asp:Label id="searchNumber" runat="server" />
<div id="Details" runat="server"></div>
<asp:HyperLink id="searchTitle" runat="server" />
<asp:Label id="searchDate" runat="server" />
<asp:Label id="preUser" runat="server" />
<asp:HyperLink id="searchUser" runat="server" />
<asp:HyperLink id="searchExpand" runat="server" />
<asp:Label id="searchOccur" runat="server" />
<asp:Label id="searchRating" runat="server" />
<asp:Label id="SearchBrief" runat="server" />
<div id="rowDetail" runat="server"></div>
