<%@ Control Inherits="BrivaVan.Desktop.Graph" %>
<%@ Register TagPrefix="igchart" Namespace="Infragistics.WebUI.UltraWebChart" Assembly="Infragistics.WebUI.Shared" %>
<%@ Register TagPrefix="igtab" Namespace="Infragistics.WebUI.UltraWebTab" Assembly="Infragistics.WebUI.Shared" %>
<igchart:UltraChart id="UltraChart1" runat="server" />
<igtab:UltraWebTab id="tabSeries" runat="server" />
<table><tr id="rowResultGraph" runat="server"></tr></table>
<table><tr id="rowResultData" runat="server"></tr></table>
