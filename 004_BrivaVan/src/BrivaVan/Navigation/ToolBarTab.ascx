<%@ Control Inherits="BrivaVan.Navigation.ToolBarTab" %>
<%@ Register TagPrefix="menu" Namespace="ALSARO.WebControls.Navigation" Assembly="ALSARO.WebControls.Navigation" %>
<menu:ASPnetMenu id="ASPnetMenu1" runat="server" />
<menu:ASPnetMenu id="ASPnetMenu2" runat="server" />
