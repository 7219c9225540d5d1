<%@ Control Inherits="BrivaVan.Navigation.ToolBar" %>
<%@ Register TagPrefix="menu" Namespace="ALSARO.WebControls.Navigation" Assembly="ALSARO.WebControls.Navigation" %>
<table id="tblLine" runat="server"></table>
<menu:ASPnetMenu id="ASPnetMenu1" runat="server" />
<img id="imgSpace" runat="server" alt="" />
