<%@ Control Inherits="beldaVan.Support.GlobalControl" %>
<%@ Register TagPrefix="uc" TagName="ImageControl" Src="~/beldaVan/Support/ImageControl.ascx" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<uc:ImageControl id="gImgIcon" runat="server" />
<uc:ImageControl id="gImgMedIcon" runat="server" />
<asp:TextBox id="igBaseValue" runat="server" />
<asp:DropDownList id="gTypes" runat="server" AutoPostBack="true" />
<asp:HyperLink id="gDefine" runat="server" />
<table id="tblDefine" runat="server"></table>
<bc:MessageControl id="theMessage" runat="server" />
<asp:Label id="curSort" runat="server" />
<asp:Label id="lblNoRecords_1" runat="server" />
<asp:HyperLink id="lblNoRecords_2" runat="server" />
<asp:DataGrid id="EnumGrid" runat="server" AutoGenerateColumns="false" AllowSorting="true">
 <Columns><asp:TemplateColumn><ItemTemplate>
  <asp:Label id="eStatus" runat="server" />
  <asp:HyperLink id="eIcon" runat="server" />
  <asp:LinkButton id="eTitle" runat="server" />
  <asp:Label id="eNumber" runat="server" />
  <asp:Label id="eValue" runat="server" />
  <asp:LinkButton id="eEdit" runat="server" />
  <asp:LinkButton id="eDelete" runat="server" />
 </ItemTemplate></asp:TemplateColumn></Columns>
</asp:DataGrid>
<asp:LinkButton id="eAddElement" runat="server" />
<asp:DropDownList id="htmlFilter" runat="server" />
<asp:LinkButton id="Firstbutton" runat="server" />
<asp:LinkButton id="Prevbutton" runat="server" />
<asp:LinkButton id="Nextbutton" runat="server" />
<asp:LinkButton id="Lastbutton" runat="server" />
<asp:TextBox id="gTitle" runat="server" />
<asp:TextBox id="gValue" runat="server" />
<asp:TextBox id="gNumber" runat="server" />
<table><tr id="rowMessage" runat="server"></tr></table>
<table><tr id="rowList" runat="server"></tr></table>
<table id="PageOptions" runat="server"></table>
<table><tr id="rowEdit" runat="server"></tr></table>
<asp:Button id="updateType" runat="server" />
<asp:Button id="cancelType" runat="server" />
<asp:Label id="GlobalTypeID" runat="server" />
<asp:Label id="IDPortal" runat="server" />
<asp:Label id="lblPageCount" runat="server" />
<asp:Label id="RecordCount" runat="server" />
<asp:Label id="GroupTypeID" runat="server" />
<asp:DropDownList id="gRelease" runat="server" />
<asp:TextBox id="gDescription" runat="server" />
<asp:Label id="UseValue" runat="server" />
<asp:Label id="UseID" runat="server" />
<asp:Label id="FirstElement" runat="server" />
<asp:DropDownList id="portalList" runat="server" AutoPostBack="true" />
<asp:DropDownList id="igRatingType" runat="server" />
<asp:DropDownList id="igSubGlobalType" runat="server" />
<asp:HyperLink id="gSet" runat="server" />
