<%@ Control Inherits="BrivaVan.Navigation.BreadMenu" %>
<asp:HyperLink id="navSep" runat="server" />
<table id="NavigationTable" runat="server"></table>
