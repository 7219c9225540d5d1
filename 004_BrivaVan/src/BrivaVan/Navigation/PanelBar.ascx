<%@ Control Inherits="BrivaVan.Navigation.PanelBar" %>
<%@ Register TagPrefix="pb" Namespace="Coalesys.PanelBar" Assembly="Coalesys.PanelBar" %>
<table id="cntPanel" runat="server"></table>
<pb:PanelBar id="PanelBar1" runat="server" />
