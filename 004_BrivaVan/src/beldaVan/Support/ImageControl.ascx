<%@ Control Inherits="beldaVan.Support.ImageControl" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<table id="rowDetails" runat="server"></table>
<table id="imageBorder" runat="server"></table>
<asp:HyperLink id="ImagePrefix" runat="server" />
<bc:MessageControl id="theMessage" runat="server" />
<table id="rowMessage" runat="server"></table>
<asp:ImageButton id="btnClone" runat="server" />
<asp:TextBox id="ImageValue" runat="server" />
<asp:HyperLink id="btnView" runat="server" />
<asp:HyperLink id="btnUpload" runat="server" />
