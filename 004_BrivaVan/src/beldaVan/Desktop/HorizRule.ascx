<%@ Control Inherits="beldaVan.Desktop.HorizRule" %>
<table><tr><td id="cellHeight" runat="server"></td></tr></table>
<img id="imgCell" runat="server" alt="" />
<table id="tblHeight" runat="server"></table>
