<%@ Control Inherits="BrivaVan.Manage.HTML" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<%@ Register TagPrefix="uc" TagName="EditorControl" Src="~/beldaVan/Support/EditorControl.ascx" %>
<asp:TextBox id="cssContainer" runat="server" />
<bc:MessageControl id="theMessage" runat="server" />
<bc:MessageControl id="theMessage2" runat="server" />
<asp:Panel id="SystemMSG1" runat="server" />
<asp:Panel id="SystemMSG2" runat="server" />
<asp:Label id="hPortalID" runat="server" />
<asp:Label id="curHTMLTextID" runat="server" />
<asp:TextBox id="hTitle" runat="server" />
<asp:DropDownList id="hHTMLType" runat="server" />
<asp:DropDownList id="ddImagePath" runat="server" />
<uc:EditorControl id="hDesktop" runat="server" />
<asp:TextBox id="hMobileSummary" runat="server" />
<uc:EditorControl id="hMobile" runat="server" />
<asp:CheckBox id="hAutoActivate" runat="server" />
<asp:DropDownList id="hRelease" runat="server" />
<asp:TextBox id="hSuggestedFlag" runat="server" />
<asp:LinkButton id="updateHTML" runat="server" />
<asp:LinkButton id="cancelHTML" runat="server" />
