<%@ Page Inherits="BrivaVan.EditMods.EditReview" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<%@ Register TagPrefix="igtab" Namespace="Infragistics.WebUI.UltraWebTab" Assembly="Infragistics.WebUI.Shared" %>
<html>
<head><link id="sysCSS" runat="server" /><link id="pdCSS" runat="server" /></head>
<body>
<form id="Form1" runat="server">
<bc:MessageControl id="theMessage2" runat="server" />
<asp:Button id="refreshScreen" runat="server" />
<asp:Image id="modIcon" runat="server" />
<igtab:UltraWebTab id="tabReviewer" runat="server">
 <Tabs>
  <igtab:Tab Key="Tab1" Text="Tab1"><ContentTemplate>
   <asp:DropDownList id="ModulesID" runat="server" />
   <asp:DropDownList id="ElStatus" runat="server" />
   <asp:DropDownList id="enumList" runat="server" />
   <asp:LinkButton id="filterbutton" runat="server" />
   <asp:LinkButton id="Firstbutton" runat="server" />
   <asp:LinkButton id="Prevbutton" runat="server" />
   <asp:LinkButton id="Nextbutton" runat="server" />
   <asp:LinkButton id="Lastbutton" runat="server" />
   <table><tr id="rowNoHistory" runat="server"></tr></table>
   <table id="PageOptions" runat="server"></table>
   <asp:TextBox id="EditorNotes" runat="server" />
   <asp:Button id="buttonEditSet" runat="server" />
   <asp:Repeater id="HistoryRepeater" runat="server">
 <ItemTemplate>
  <asp:Label id="eDate" runat="server" />
  <asp:Label id="eOperation" runat="server" />
  <asp:HyperLink id="eUser" runat="server" />
  <asp:Label id="eModule" runat="server" />
  <asp:HyperLink id="linkMessage" runat="server" />
  <table id="tblMessage" runat="server"></table>
  <asp:Label id="eMessage" runat="server" />
  <table><tr id="rowRepeater" runat="server"></tr></table>
  <table><tr id="rowMessage" runat="server"></tr></table>
 </ItemTemplate>
</asp:Repeater>
  </ContentTemplate></igtab:Tab>
 </Tabs>
</igtab:UltraWebTab>
</form>
</body>
</html>
