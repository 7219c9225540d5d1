<%@ Control Inherits="BrivaVan.Manage.PortalCurrent" %>
<asp:HyperLink id="imgPortal" runat="server" />
<asp:HyperLink id="cPortalName" runat="server" />
<asp:Label id="cPages" runat="server" />
<asp:HyperLink id="cWeb" runat="server" />
<asp:Label id="cUsers" runat="server" />
<table id="tblContainer" runat="server"></table>
