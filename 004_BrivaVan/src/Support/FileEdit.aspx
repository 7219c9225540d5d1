<%@ Page Inherits="BrivaVan.EditMods.FileEdit" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<html>
<head><link id="pdCSS" runat="server" /></head>
<body>
<form id="Form1" runat="server">
<asp:TextBox id="sEditor" runat="server" />
<asp:Button id="updateModules" runat="server" />
<bc:MessageControl id="theMessage2" runat="server" />
</form>
</body>
</html>
