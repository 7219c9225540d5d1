<%@ Control Inherits="BrivaVan.Control.GroupListControl" %>
<asp:LinkButton id="Nextbutton" runat="server" />
<div id="rowHeader" runat="server"></div>
<asp:Repeater id="GroupRepeater" runat="server">
 <ItemTemplate>
  <asp:HyperLink id="groupIcon" runat="server" />
  <asp:HyperLink id="groupMedIcon" runat="server" />
  <asp:HyperLink id="groupTitle" runat="server" />
  <asp:Label id="groupDescription" runat="server" />
  <div id="rowRepeater" runat="server"></div>
  <div id="cellImage" runat="server"></div>
  <div id="cellTitle" runat="server"></div>
  <div id="cellDesc" runat="server"></div>
 </ItemTemplate>
</asp:Repeater>
<asp:HyperLink id="lblNoRecords_2" runat="server" />
<asp:Image id="imgGroup" runat="server" />
<asp:Label id="lblNoRecords_1" runat="server" />
<asp:Label id="RecordCount" runat="server" />
<asp:Label id="headerDescription" runat="server" />
<asp:Label id="headerTitle" runat="server" />
<div id="cellHicon" runat="server"></div>
<asp:Label id="lblPageCount" runat="server" />
<asp:Label id="lblDescription" runat="server" />
<asp:DropDownList id="ps" runat="server" />
<div id="rowImage" runat="server"></div>
<div id="rowDescription" runat="server"></div>
<asp:Image id="iconGroup" runat="server" />
<div id="cellHdesc" runat="server"></div>
<asp:LinkButton id="updatebutton" runat="server" />
<div id="rowTitle" runat="server"></div>
<div id="cellHtitle" runat="server"></div>
<asp:Label id="lblNodeTitle" runat="server" />
<div id="PageOptions" runat="server"></div>
<asp:LinkButton id="Lastbutton" runat="server" />
<asp:LinkButton id="Firstbutton" runat="server" />
<asp:LinkButton id="Prevbutton" runat="server" />
<div id="tblGroup" runat="server"></div>
