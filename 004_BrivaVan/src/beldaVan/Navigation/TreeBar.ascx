<%@ Control Inherits="beldaVan.Navigation.TreeBar" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<table><tr><td id="treeCss" runat="server"></td></tr></table>
<table id="TreeContainer" runat="server"></table>
<table id="tblContainer" runat="server"></table>
<bc:TreeControl id="TreeNav" runat="server" />
<asp:Label id="lblTitle" runat="server" />
<asp:DropDownList id="ccFilter" runat="server" AutoPostBack="true" />
<table><tr id="rowTitle" runat="server"></tr></table>
<table><tr id="pnlTitle" runat="server"></tr></table>
<table><tr id="pnlFilter" runat="server"></tr></table>
<table><tr id="rowFilter" runat="server"></tr></table>
