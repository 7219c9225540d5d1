<%@ Page Inherits="BrivaVan.FlashView" %>
<%@ Register TagPrefix="bv" TagName="FlashControl" Src="~/Controls/FlashControl.ascx" %>
<html>
<body>
<form runat="server"><bv:FlashControl id="aFlash" runat="server" /></form>
</body>
</html>
