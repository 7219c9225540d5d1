<%@ Control Inherits="beldaVan.Support.SectionControl" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<asp:Button id="SectionSetZero" runat="server" />
<asp:DropDownList id="SectionFilter" runat="server" AutoPostBack="true" />
<asp:DropDownList id="SectionPortal" runat="server" />
<table><tr id="rowPortal" runat="server"></tr></table>
<bc:DbCombo id="SectionSelect" runat="server" />
<asp:DropDownList id="SectionItemType" runat="server" AutoPostBack="true" />
<asp:Label id="SectionItemTypeID" runat="server" />
<asp:Label id="idInfo" runat="server" />
<asp:TextBox id="SectionItemID" runat="server" />
<asp:Label id="DetailedTitle" runat="server" />
<bc:MessageControl id="SectionMessage" runat="server" />
