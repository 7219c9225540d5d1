<%@ Page Inherits="BrivaVan.Print" %>
<html>
<body>
<form runat="server"><div id="PrintPane" runat="server"></div></form>
</body>
</html>
