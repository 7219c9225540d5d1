<%@ Control Inherits="beldaVan.Manage.SectionSubmit" %>
<%@ Register TagPrefix="uc" TagName="SectionSubmitControl" Src="~/beldaVan/Control/SectionSubmitControl.ascx" %>
<asp:Label id="sectionTitle" runat="server" />
<div id="rowHeader" runat="server"></div>
<div id="rowEmtpySet" runat="server"></div>
<asp:CheckBox id="sectionIgnore" runat="server" AutoPostBack="true" />
<uc:SectionSubmitControl id="sscControl" runat="server" />
