<%@ Control Inherits="beldaVan.EditMods.Layouts.layoutManager" %>
<%@ Register TagPrefix="rad" Namespace="Telerik.WebControls" Assembly="Telerik.WebControls" %>
<rad:RadDockingManager id="RadDockingManager1" runat="server" />
<table id="layoutCountainer" runat="server"></table>
<rad:RadDockingZone id="miscZone" runat="server" />
