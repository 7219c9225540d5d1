<%@ Control Inherits="BrivaVan.Navigation.BreadTree" %>
<asp:HyperLink id="navSep" runat="server" />
<table id="NavigationTable" runat="server"></table>
