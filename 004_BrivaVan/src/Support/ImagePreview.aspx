<%@ Page Inherits="beldaVan.ImagePreview" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<html>
<head></head>
<body>
<form id="Form1" runat="server">
<bc:MessageControl id="theMessage" runat="server" />
<asp:HyperLink id="btnClose" runat="server" />
<table><tr><td id="cellImage" runat="server"></td></tr></table>
</form>
</body>
</html>
