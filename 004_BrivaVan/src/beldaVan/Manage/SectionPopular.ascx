<%@ Control Inherits="beldaVan.Manage.SectionPopular" %>
<%@ Register TagPrefix="uc" TagName="SectionPopularControl" Src="~/beldaVan/Control/SectionPopularControl.ascx" %>
<asp:Label id="sectionTitle" runat="server" />
<div id="rowHeader" runat="server"></div>
<div id="rowEmtpySet" runat="server"></div>
<asp:CheckBox id="sectionIgnore" runat="server" AutoPostBack="true" />
<uc:SectionPopularControl id="spcControl" runat="server" />
