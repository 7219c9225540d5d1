<%@ Page Inherits="BrivaVan.CacheViewer" %>
<%@ Register TagPrefix="igtab" Namespace="Infragistics.WebUI.UltraWebTab" Assembly="Infragistics.WebUI.Shared" %>
<html>
<head><link id="pdCSS" runat="server" /></head>
<body>
<form runat="server">
<igtab:UltraWebTab id="tabGroup" runat="server">
 <Tabs>
  <igtab:Tab Text="Application">
   <ContentTemplate>
    <asp:Label id="appHeader" runat="server" /> <asp:HyperLink id="appLink" runat="server" Text="Refresh" />
    <asp:Label id="appCount" runat="server" /> <asp:Label id="appSize" runat="server" />
    <asp:DropDownList id="appPage" runat="server" AutoPostBack="true" /> <asp:LinkButton id="appReset" runat="server" Text="Reset" />
    <asp:DataGrid id="appGrid" runat="server" AutoGenerateColumns="false" AllowPaging="true" AllowSorting="true">
     <Columns><asp:TemplateColumn><ItemTemplate>
      <asp:ImageButton id="aClear" runat="server" OnClick="Delete_Click" /> <asp:Label id="aKey" runat="server" /> <asp:Label id="aObject" runat="server" />
      <asp:Label id="aSection" runat="server" /> <asp:Label id="aSize" runat="server" /> <asp:HyperLink id="aView" runat="server" />
     </ItemTemplate></asp:TemplateColumn></Columns>
    </asp:DataGrid>
   </ContentTemplate>
  </igtab:Tab>
  <igtab:Tab Text="Cache">
   <ContentTemplate>
    <table id="cacheTable" runat="server"><tr><td>
    <asp:Label id="cacheHeader" runat="server" /> <asp:HyperLink id="cacheLink" runat="server" Text="Refresh" />
    <asp:Label id="cacheCount" runat="server" /> <asp:Label id="cacheSize" runat="server" />
    <asp:DropDownList id="cachePage" runat="server" AutoPostBack="true" /> <asp:LinkButton id="cacheReset" runat="server" Text="Reset" />
    <asp:DataGrid id="cacheGrid" runat="server" AutoGenerateColumns="false" AllowPaging="true" AllowSorting="true">
     <Columns><asp:TemplateColumn><ItemTemplate>
      <asp:ImageButton id="cClear" runat="server" OnClick="Delete_Click" /> <asp:Label id="cKey" runat="server" /> <asp:Label id="cDescription" runat="server" />
      <asp:Label id="cObject" runat="server" /> <asp:Label id="cSection" runat="server" /> <asp:Label id="cSize" runat="server" /> <asp:HyperLink id="cView" runat="server" />
     </ItemTemplate></asp:TemplateColumn></Columns>
    </asp:DataGrid>
    </td></tr></table>
   </ContentTemplate>
  </igtab:Tab>
  <igtab:Tab Text="Context">
   <ContentTemplate>
    <asp:Label id="contextHeader" runat="server" /> <asp:Label id="contextCount" runat="server" /> <asp:Label id="contextSize" runat="server" />
    <asp:DropDownList id="contextPage" runat="server" AutoPostBack="true" /> <asp:LinkButton id="contextReset" runat="server" Text="Reset" />
    <asp:DataGrid id="contextGrid" runat="server" AutoGenerateColumns="false" AllowPaging="true" AllowSorting="true">
     <Columns><asp:TemplateColumn><ItemTemplate>
      <asp:Label id="tKey" runat="server" /> <asp:Label id="tSection" runat="server" /> <asp:Label id="tValue" runat="server" /> <asp:Label id="tSize" runat="server" />
     </ItemTemplate></asp:TemplateColumn></Columns>
    </asp:DataGrid>
   </ContentTemplate>
  </igtab:Tab>
 </Tabs>
</igtab:UltraWebTab>
</form>
</body>
</html>
