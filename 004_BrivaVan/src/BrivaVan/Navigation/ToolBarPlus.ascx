<%@ Control Inherits="BrivaVan.Navigation.ToolBarPlus" %>
<%@ Register TagPrefix="menu" Namespace="ALSARO.WebControls.Navigation" Assembly="ALSARO.WebControls.Navigation" %>
<table><tr><td id="cell1" runat="server"></td></tr></table>
<table><tr><td id="cell2" runat="server"></td></tr></table>
<asp:Label id="cell1CSS" runat="server" />
<asp:Label id="cell2CSS" runat="server" />
<menu:ASPnetMenu id="Level1Tabs" runat="server" />
<menu:ASPnetMenu id="Level2Tabs" runat="server" />
<img id="imgSpace" runat="server" alt="" />
