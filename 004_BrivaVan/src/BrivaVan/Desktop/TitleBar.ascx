<%@ Control Inherits="BrivaVan.Desktop.TitleBar" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<asp:HyperLink id="titleImage3" runat="server" />
<asp:HyperLink id="titleImage4" runat="server" />
<table><tr id="imgCell3" runat="server"></tr></table>
<table><tr id="imgCell4" runat="server"></tr></table>
<table><tr id="rowTitle" runat="server"></tr></table>
<asp:Button id="clearMessage" runat="server" />
<bc:MessageControl id="theMessage" runat="server" />
<table id="SystemMSG1" runat="server"></table>
<asp:DropDownList id="theDropdown" runat="server" />
<asp:TextBox id="editTitle" runat="server" />
<asp:Button id="setTitle" runat="server" />
<asp:Button id="adminTitle" runat="server" />
<asp:Panel id="showTitle" runat="server" />
<asp:HyperLink id="titleImage" runat="server" />
<asp:HyperLink id="theTitle" runat="server" />
<asp:Label id="theDesc" runat="server" />
<asp:HyperLink id="titleImage2" runat="server" />
<table id="tblComplete" runat="server"></table>
<table><tr><td id="imgCell" runat="server"></td></tr></table>
<table><tr><td id="cellTitle" runat="server"></td></tr></table>
<table><tr id="rowDesc" runat="server"></tr></table>
<table><tr><td id="cellDesc" runat="server"></td></tr></table>
<table><tr><td id="imgCell2" runat="server"></td></tr></table>
