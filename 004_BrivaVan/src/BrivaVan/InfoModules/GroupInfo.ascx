<%@ Control Inherits="BrivaVan.InfoModules.GroupInfo" %>
<%@ Register TagPrefix="uc" TagName="GroupPanel" Src="~/Controls/GroupPanel.ascx" %>
<asp:ImageButton id="prevItem" runat="server" />
<asp:ImageButton id="nextItem" runat="server" />
<asp:Label id="gGroupID" runat="server" />
<asp:Label id="noGroup" runat="server" />
<table><tr id="IsInfo" runat="server"></tr></table>
<table><tr id="NoInfo" runat="server"></tr></table>
<uc:GroupPanel id="gPanel" runat="server" />
