<%@ Control Inherits="beldaVan.Control.MultiEditControl" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<bc:MessageControl id="theMessage2" runat="server" />
<asp:CheckBox id="EnableQuick" runat="server" AutoPostBack="true" />
<asp:ImageButton id="mLinkAllOn" runat="server" />
<asp:ImageButton id="mLinkAllOff" runat="server" />
<asp:ImageButton id="mParentAllOn" runat="server" />
<asp:ImageButton id="mParentAllOff" runat="server" />
<asp:ImageButton id="mDeleteAll" runat="server" />
<asp:Button id="requestExcel" runat="server" />
<asp:HyperLink id="uploadExcel" runat="server" />
<asp:Button id="mProcessExcel" runat="server" />
<table id="tblExcel" runat="server"></table>
<input type="file" id="FileUpload" runat="server" />
