<%@ Control Inherits="beldaVan.Control.SectionGraphControl" %>
<%@ Register TagPrefix="uc" TagName="GraphControl" Src="~/Controls/GraphControl.ascx" %>
<uc:GraphControl id="gcControl" runat="server" />
