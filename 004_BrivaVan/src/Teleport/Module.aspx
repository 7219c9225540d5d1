<%@ Page Inherits="BrivaVan.ModuleView" %>
<html>
<body>
<form runat="server"><div id="ContentPane" runat="server"></div></form>
</body>
</html>
