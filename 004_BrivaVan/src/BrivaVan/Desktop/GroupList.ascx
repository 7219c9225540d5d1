<%@ Control Inherits="BrivaVan.Desktop.GroupList" %>
<%@ Register TagPrefix="uc" TagName="GroupListControl" Src="~/Controls/GroupListControl.ascx" %>
<uc:GroupListControl id="gListControl" runat="server" />
