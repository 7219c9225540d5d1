<%@ Control Inherits="beldaVan.Support.PagerControl" %>
<asp:Label id="curPage" runat="server" />
<asp:Label id="totPage" runat="server" />
<asp:ImageButton id="prevButton" runat="server" />
<asp:ImageButton id="nextButton" runat="server" />
<table id="PagerOptions" runat="server"></table>
<table><tr><td id="pageInfo" runat="server"></td></tr></table>
