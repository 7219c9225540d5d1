<%@ Page Inherits="BrivaVan.EditDefault" %>
<%@ Register TagPrefix="bv" TagName="Banner" Src="~/DeskTopGenBanner.ascx" %>
<%@ Register TagPrefix="pb" Namespace="Coalesys.PanelBar" Assembly="Coalesys.PanelBar" %>
<html>
<head><link id="sysCSS" runat="server" /><link id="pdCSS" runat="server" /></head>
<body id="pdBody" runat="server">
<form runat="server">
<bv:Banner id="Banner" runat="server" />
<table width="100%"><tr><td valign="top"><pb:PanelBar id="LeftNav" runat="server" /></td>
  <td id="EditPane" runat="server" valign="top"></td><td id="cellExtras" runat="server"><asp:Label id="VersionMessage" runat="server" /></td></tr></table>
</form>
</body>
</html>
