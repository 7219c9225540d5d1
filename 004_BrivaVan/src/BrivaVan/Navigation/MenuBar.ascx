<%@ Control Inherits="BrivaVan.Navigation.MenuBar" %>
<%@ Register TagPrefix="menu" Namespace="ALSARO.WebControls.Navigation" Assembly="ALSARO.WebControls.Navigation" %>
<menu:ASPnetMenu id="ASPnetMenu1" runat="server" />
