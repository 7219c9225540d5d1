<%@ Control Inherits="BrivaVan.Control.GraphControl" %>
<%@ Register TagPrefix="igchart" Namespace="Infragistics.WebUI.UltraWebChart" Assembly="Infragistics.WebUI.Shared" %>
<igchart:UltraChart id="UltraChart1" runat="server" />
