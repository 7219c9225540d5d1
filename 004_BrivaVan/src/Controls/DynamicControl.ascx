<%@ Control Inherits="BrivaVan.Control.DynamicControl" %>
<%@ Register TagPrefix="rad" Namespace="Telerik.WebControls" Assembly="Telerik.WebControls" %>
<rad:RadDockingManager id="RadDockingManager1" runat="server" />
<table id="layoutCountainer" runat="server" width="100%">
  <tr><td colspan="3"><rad:RadDockingZone id="headerPane" runat="server" /></td></tr>
  <tr><td><rad:RadDockingZone id="leftPane" runat="server" /></td><td><rad:RadDockingZone id="contentPane" runat="server" /></td>
      <td><rad:RadDockingZone id="rightPane" runat="server" /></td></tr>
  <tr><td colspan="3"><rad:RadDockingZone id="footerPane" runat="server" /></td></tr>
  <tr><td id="availModules" runat="server"><rad:RadDockingZone id="miscZone" runat="server" /></td>
      <td id="controlTD" runat="server" colspan="2"><asp:Button id="saveState" runat="server" Text="Save" />
        <asp:Button id="resetState" runat="server" Text="Reset" /> <asp:Button id="custom" runat="server" Text="Customize" />
        <asp:Label id="labelSate" runat="server" /></td></tr>
</table>
