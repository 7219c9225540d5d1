<%@ Control Inherits="BrivaVan.Control.FlashControl" %>
<%@ Register TagPrefix="plx" Namespace="PriteLix.WebControls" Assembly="PriteLix.WebControls" %>
<plx:FlashControl id="aFlash" runat="server" />
