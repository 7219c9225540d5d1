<%@ Control Inherits="beldaVan.EditMods.Layouts.pagePane" %>
<asp:Label id="paneTitle" runat="server" />
<table><tr id="rowPane" runat="server"></tr></table>
<asp:Label id="modType" runat="server" />
<asp:DropDownList id="modRelease" runat="server" />
<asp:HyperLink id="modEdit" runat="server" />
<asp:HyperLink id="modView" runat="server" />
