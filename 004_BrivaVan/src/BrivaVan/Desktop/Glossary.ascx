<%@ Control Inherits="BrivaVan.Desktop.Glossary" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<asp:HyperLink id="lblUnFilter" runat="server" />
<asp:Label id="CurListType" runat="server" />
<asp:Label id="CurTreeID" runat="server" />
<asp:Label id="CurItemID" runat="server" />
<asp:Label id="CommonURL" runat="server" />
<asp:Label id="varChar" runat="server" />
<asp:Label id="igFilter" runat="server" />
<table><tr id="rowChar" runat="server"></tr></table>
<bc:AlphaList id="AlphaControl" runat="server" />
<asp:Label id="curPortalID" runat="server" />
<bc:DbCombo id="LookupTerms" runat="server" />
<asp:Label id="lblNodeTitle" runat="server" />
<asp:Label id="lblPageCount" runat="server" />
<asp:Label id="RecordCount" runat="server" />
<asp:Label id="theChar" runat="server" />
<asp:Label id="lblNoRecords_1" runat="server" />
<asp:HyperLink id="lblNoRecords_2" runat="server" />
<asp:DataGrid id="wordGrid" runat="server" AutoGenerateColumns="false" OnItemDataBound="wordGrid_ItemDataBound">
 <Columns><asp:TemplateColumn><ItemTemplate>
  <asp:HyperLink id="editWord" runat="server" />
  <asp:Label id="lblWord" runat="server" />
  <asp:Label id="lblDefinition" runat="server" />
  <asp:Label id="lblAlsoSee" runat="server" />
  <table><tr id="rowAlso" runat="server"></tr></table>
 </ItemTemplate></asp:TemplateColumn></Columns>
</asp:DataGrid>
<asp:DropDownList id="ps" runat="server" />
<asp:LinkButton id="updatebutton" runat="server" />
<asp:DropDownList id="wordFilter" runat="server" />
<asp:LinkButton id="wordbutton" runat="server" />
<asp:Label id="curFilter" runat="server" />
<asp:LinkButton id="Firstbutton" runat="server" />
<asp:LinkButton id="Prevbutton" runat="server" />
<asp:LinkButton id="Nextbutton" runat="server" />
<asp:LinkButton id="Lastbutton" runat="server" />
<div id="PageOptions" runat="server"></div>
<table id="cntGlossary" runat="server"></table>
