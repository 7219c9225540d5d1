<%@ Control Inherits="BrivaVan.Desktop.Java" %>
<%@ Register TagPrefix="plx" Namespace="PriteLix.WebControls" Assembly="PriteLix.WebControls" %>
<plx:Java id="aJava" runat="server" />
