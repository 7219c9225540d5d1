<%@ Page Inherits="beldaVan.ImageView" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<html>
<head></head>
<body>
<form id="Form1" runat="server">
<asp:HyperLink id="btnClose" runat="server" />
<table><tr><td id="cellImage" runat="server"></td></tr></table>
<bc:MessageControl id="theMessage" runat="server" />
</form>
</body>
</html>
