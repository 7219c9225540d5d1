<%@ Control Inherits="BrivaVan.EditMods.EditScripts" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<asp:Panel id="SystemMSG1" runat="server"><bc:MessageControl id="theMessage" runat="server" /></asp:Panel>
<table id="tblTable" runat="server"><tr><td>
  <asp:HyperLink id="helpImage" runat="server" /> <asp:Label id="curModuleID" runat="server" /> <asp:Label id="titlePortalID" runat="server" />
  <asp:Label id="titleRelease" runat="server" /> <asp:DropDownList id="PortalList" runat="server" AutoPostBack="true" />
  <table id="tblScript" runat="server"><tr><td>
    <asp:Label id="curScriptID" runat="server" /> <asp:ListBox id="ScriptList" runat="server" AutoPostBack="true" />
    <asp:ImageButton id="ScriptReleaseBtn" runat="server" /> <asp:ImageButton id="ScriptAddBtn" runat="server" /> <asp:ImageButton id="ScriptEditBtn" runat="server" />
    <asp:ImageButton id="ScriptDeleteBtn" runat="server" /> <asp:ImageButton id="ScriptGroupBtn" runat="server" />
    <asp:Panel id="EditScriptPane" runat="server">
      <asp:TextBox id="sTitle" runat="server" /> <asp:Label id="sRelease" runat="server" /> <asp:TextBox id="sLanguage" runat="server" />
      <asp:TextBox id="sSource" runat="server" /> <asp:TextBox id="sType" runat="server" />
      <asp:LinkButton id="updateScript" runat="server" Text="Update" /> <asp:LinkButton id="cancelScript" runat="server" Text="Cancel" />
    </asp:Panel></td></tr></table>
  <table id="tblScriptBlock" runat="server"><tr><td>
    <asp:Label id="curScriptBlockID" runat="server" /> <asp:TextBox id="curScriptBlockName" runat="server" /> <asp:ListBox id="ScriptBlockList" runat="server" AutoPostBack="true" />
    <asp:ImageButton id="ScriptBlockReleaseBtn" runat="server" /> <asp:ImageButton id="ScriptBlockEditBtn" runat="server" /> <asp:ImageButton id="ScriptBlockAddBtn" runat="server" />
    <asp:ImageButton id="ScriptBlockDeleteBtn" runat="server" />
    <asp:Panel id="EditScriptBlockPane" runat="server">
      <asp:TextBox id="sbTitle" runat="server" /> <asp:Label id="sbRelease" runat="server" /> <asp:DropDownList id="sbType" runat="server" />
      <asp:TextBox id="sbBody" runat="server" TextMode="MultiLine" />
      <asp:LinkButton id="updateScriptBlock" runat="server" Text="Update" /> <asp:LinkButton id="cancelScriptBlock" runat="server" Text="Cancel" />
    </asp:Panel></td></tr></table>
</td></tr></table>
<asp:Panel id="SystemMSG2" runat="server"><bc:MessageControl id="theMessage2" runat="server" /></asp:Panel>
