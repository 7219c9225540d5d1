<%@ Control Inherits="beldaVan.Support.EditorControl" %>
<%@ Register TagPrefix="ce" Namespace="CuteEditor" Assembly="CuteEditor" %>
<%@ Register TagPrefix="rad" Namespace="Telerik.WebControls" Assembly="Telerik.WebControls" %>
<asp:Label id="Counter" runat="server" />
<ce:Editor id="Editor1" runat="server" />
<rad:RadSpell id="RadSpell1" runat="server" ControlToCheck="Editor1" />
