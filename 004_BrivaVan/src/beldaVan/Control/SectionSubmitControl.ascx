<%@ Control Inherits="beldaVan.Control.SectionSubmitControl" %>
<%@ Register TagPrefix="uc" TagName="GraphControl" Src="~/Controls/GraphControl.ascx" %>
<uc:GraphControl id="gcControl" runat="server" />
