<%@ Control Inherits="beldaVan.Support.ColorControl" %>
<%@ Register TagPrefix="op" Namespace="Omnipotent" Assembly="Omnipotent" %>
<asp:TextBox id="theColor" runat="server" />
<op:OPColorPicker id="opc_fill" runat="server" />
