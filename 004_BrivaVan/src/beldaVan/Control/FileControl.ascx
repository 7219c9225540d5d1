<%@ Control Inherits="beldaVan.Control.FileControl" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<asp:ImageButton id="btnClone" runat="server" />
<table><tr><td id="showDel" runat="server"></td></tr></table>
<table><tr><td id="showAdd" runat="server"></td></tr></table>
<table><tr><td id="showCopy" runat="server"></td></tr></table>
<table><tr><td id="showEdit" runat="server"></td></tr></table>
<table><tr><td id="showDL" runat="server"></td></tr></table>
<asp:HyperLink id="btnEdit" runat="server" />
<asp:ImageButton id="btnDL" runat="server" />
<asp:TextBox id="FileValue" runat="server" />
<asp:ImageButton id="btnDelete" runat="server" />
<asp:HyperLink id="btnAdd" runat="server" />
<asp:Image id="imgAdd" runat="server" />
<asp:ImageButton id="btnUpload" runat="server" />
<table id="fileBorder" runat="server"></table>
<table id="rowAdd" runat="server"></table>
<input type="file" id="FileUpload" runat="server" />
<bc:MessageControl id="theMessage" runat="server" />
<table id="rowMessage" runat="server"></table>
<asp:HyperLink id="btnCopy" runat="server" />
<asp:Image id="imgCopy" runat="server" />
<asp:CheckBox id="Recursive" runat="server" />
<asp:TextBox id="txtAppend" runat="server" />
<asp:ImageButton id="btnExecute" runat="server" />
<table id="rowCopy" runat="server"></table>
<table id="rowOverride" runat="server"></table>
<asp:HyperLink id="btnOverride" runat="server" />
<asp:Image id="imgOverride" runat="server" />
