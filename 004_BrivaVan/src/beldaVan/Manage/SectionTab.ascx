<%@ Control Inherits="beldaVan.Manage.SectionTab" %>
<%@ Register TagPrefix="igtab" Namespace="Infragistics.WebUI.UltraWebTab" Assembly="Infragistics.WebUI.Shared" %>
<%@ Register TagPrefix="uc" TagName="SectionGraphControl" Src="~/beldaVan/Control/SectionGraphControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="SectionTableControl" Src="~/beldaVan/Control/SectionTableControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="SectionRequestControl" Src="~/beldaVan/Control/SectionRequestControl.ascx" %>
<%@ Register TagPrefix="uc" TagName="SectionSubmitControl" Src="~/beldaVan/Control/SectionSubmitControl.ascx" %>
<igtab:UltraWebTab id="tabSection" runat="server">
 <Tabs>
  <igtab:Tab Key="Table" Text="Table"><ContentTemplate>
   <uc:SectionGraphControl id="sgcControl" runat="server" />
   <uc:SectionTableControl id="stcControl" runat="server" />
   <uc:SectionRequestControl id="srcControl" runat="server" />
   <uc:SectionSubmitControl id="sscControl" runat="server" />
   <asp:CheckBox id="sectionIgnore" runat="server" AutoPostBack="true" />
  </ContentTemplate></igtab:Tab>
  <igtab:Tab Key="Graph" Text="Graph" />
  <igtab:Tab Key="Submit" Text="Submit" />
  <igtab:Tab Key="Request" Text="Request" />
 </Tabs>
</igtab:UltraWebTab>
