<%@ Control Inherits="beldaVan.Support.PageControl" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<asp:Label id="aElID" runat="server" />
<asp:HyperLink id="showAdd" runat="server" />
<asp:HyperLink id="showPage" runat="server" />
<asp:DropDownList id="pTypes" runat="server" />
<asp:Label id="aTabID" runat="server" />
<asp:Label id="aPortalID" runat="server" />
<asp:ListBox id="lstPages" runat="server" />
<asp:ListBox id="lstTabs" runat="server" />
<asp:Button id="pAdd" runat="server" />
<asp:DropDownList id="PortalList" runat="server" AutoPostBack="true" />
<table id="tblAdd" runat="server"></table>
<asp:RadioButton id="rdInternal" runat="server" AutoPostBack="true" />
<asp:RadioButton id="rdExternal" runat="server" AutoPostBack="true" />
<asp:Panel id="SystemMSG1" runat="server" />
<asp:TextBox id="pTitle" runat="server" />
<asp:TextBox id="ItemURL" runat="server" />
<bc:MessageControl id="theMessage" runat="server" />
<table><tr id="rowAdd" runat="server"></tr></table>
<asp:ImageButton id="SetPortal" runat="server" />
<asp:DropDownList id="PageTypes" runat="server" AutoPostBack="true" />
<asp:Label id="pageTitle" runat="server" />
