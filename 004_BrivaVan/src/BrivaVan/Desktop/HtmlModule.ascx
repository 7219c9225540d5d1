<%@ Control Inherits="BrivaVan.Desktop.HtmlModule" %>
<%@ Register TagPrefix="uc" TagName="GlobalControl" Src="~/beldaVan/Support/GlobalControl.ascx" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<%@ Register TagPrefix="rad" Namespace="Telerik.WebControls" Assembly="Telerik.WebControls" %>
<asp:TextBox id="cssWrapper" runat="server" />
<asp:CheckBox id="chkActivate" runat="server" />
<table id="htmlProps" runat="server"></table>
<asp:Button id="addNewPage" runat="server" />
<uc:GlobalControl id="typeMod" runat="server" />
<asp:Panel id="SystemMSG1" runat="server" />
<bc:MessageControl id="theMessage" runat="server" />
<span id="newMod" runat="server"></span>
<asp:Button id="createMod" runat="server" />
<asp:TextBox id="titleMod" runat="server" />
<rad:RadEditor id="editHTML" runat="server" />
<asp:Label id="HtmlHolder" runat="server" />
