<%@ Page Inherits="BrivaVan.PageTemplate" %>
<%@ Register TagPrefix="bv" TagName="DynamicControl" Src="~/Controls/DynamicControl.ascx" %>
<%@ Register TagPrefix="bv" TagName="PopupControl" Src="~/Controls/PopupControl.ascx" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<%@ Register TagPrefix="menu" Namespace="ALSARO.WebControls.Navigation" Assembly="ALSARO.WebControls.Navigation" %>
<%@ Register TagPrefix="pb" Namespace="Coalesys.PanelBar" Assembly="Coalesys.PanelBar" %>
<html>
<head><link id="pdCSS" runat="server" /></head>
<body id="pdBody" runat="server">
<form id="Form1" runat="server">
<table width="100%">
  <tr><td id="cellLogo" runat="server"></td><td id="cellMainMenu" runat="server"><menu:ASPnetMenu id="MenuBar" runat="server" /></td>
      <td id="cellMenu" runat="server"></td><td id="cellStatus" runat="server"><bc:StatusBarControl id="StatusBar" runat="server" /></td>
      <td id="cellEdit" runat="server"><asp:HyperLink id="ConfigEdit" runat="server" /> <asp:HyperLink id="ElementEdit" runat="server" />
        <asp:CheckBox id="DisplayView" runat="server" /></td>
      <td id="cellExtras" runat="server"><asp:Label id="VersionMessage" runat="server" /></td></tr>
</table>
<table width="100%">
  <tbody id="HeaderRow" runat="server"><tr><td id="HeaderPane" runat="server" colspan="2"></td></tr></tbody>
  <tr><td id="NavContainer" runat="server" valign="top"><pb:PanelBar id="NavBar" runat="server" /><pb:PanelBar id="QuickBar" runat="server" /></td>
    <td id="MainContainer" runat="server" valign="top"><table width="100%"><tr>
      <td id="LeftRow" runat="server" valign="top"><table><tr><td id="LeftPane" runat="server"></td></tr></table></td>
      <td id="spLeftPane" runat="server"></td>
      <td id="ContentRow" runat="server" valign="top"><table width="100%"><tr><td id="ContentPane" runat="server"></td></tr></table>
        <bv:DynamicControl id="aDynamic" runat="server" /></td>
      <td id="spRightPane" runat="server"></td>
      <td id="RightRow" runat="server" valign="top"><table><tr><td id="RightPane" runat="server"></td></tr></table></td>
    </tr></table></td></tr>
  <tbody id="FooterRow" runat="server"><tr><td id="FooterPane" runat="server" colspan="2"></td></tr></tbody>
</table>
<bv:PopupControl id="PopupBar" runat="server" />
</form>
</body>
</html>
