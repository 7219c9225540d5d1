<%@ Control Inherits="beldaVan.DesktopModule" %>
<table width="100%"><tr><td id="TableMod" runat="server">
  <div id="tblModule" runat="server"><table width="100%"><tr>
    <td id="cellTitle" runat="server"><asp:Label id="ModuleType" runat="server" /><asp:Label id="theSep" runat="server" /></td>
    <td id="cellExtend" runat="server" align="right"><asp:HyperLink id="EditMod" runat="server" /> <asp:HyperLink id="ManageMod" runat="server" />
      <asp:HyperLink id="ConfigMod" runat="server" /> <asp:HyperLink id="HelpMod" runat="server" /> <asp:HyperLink id="MobileMod" runat="server" />
      <asp:ImageButton id="DelMod" runat="server" /></td></tr></table></div>
  <table width="100%"><tr><td id="BodyMod" runat="server"></td></tr></table>
</td></tr></table>
