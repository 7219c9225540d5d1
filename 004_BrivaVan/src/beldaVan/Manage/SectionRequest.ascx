<%@ Control Inherits="beldaVan.Manage.SectionRequest" %>
<%@ Register TagPrefix="uc" TagName="SectionRequestControl" Src="~/beldaVan/Control/SectionRequestControl.ascx" %>
<asp:Label id="sectionTitle" runat="server" />
<div id="rowEmtpySet" runat="server"></div>
<div id="rowHeader" runat="server"></div>
<asp:CheckBox id="sectionIgnore" runat="server" AutoPostBack="true" />
<uc:SectionRequestControl id="srcControl" runat="server" />
