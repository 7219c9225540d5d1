<%@ Control Inherits="BrivaVan.Control.GroupPanel" %>
<table id="tblIcon" runat="server"></table>
<asp:Label id="gGroupID" runat="server" />
<asp:HyperLink id="groupEmail" runat="server" />
<table id="tblItems" runat="server"></table>
<table id="tblBio" runat="server"></table>
<table id="tblOptions" runat="server"></table>
<asp:HyperLink id="groupPrint" runat="server" />
<img id="imgPrint" runat="server" alt="" />
<img id="imgEmail" runat="server" alt="" />
<asp:HyperLink id="switchOptions" runat="server" />
<asp:Label id="ItemCount" runat="server" />
<asp:Label id="gDescription" runat="server" />
<asp:HyperLink id="switchBio" runat="server" />
<asp:DataGrid id="ItemGrid" runat="server" AutoGenerateColumns="false">
 <Columns><asp:TemplateColumn><ItemTemplate>
  <asp:HyperLink id="iIcon" runat="server" />
  <asp:HyperLink id="iTitle" runat="server" />
 </ItemTemplate></asp:TemplateColumn></Columns>
</asp:DataGrid>
<asp:Label id="lblNoItems_1" runat="server" />
<asp:Label id="preNum" runat="server" />
<asp:LinkButton id="Firstbutton" runat="server" />
<asp:LinkButton id="Prevbutton" runat="server" />
<asp:LinkButton id="Nextbutton" runat="server" />
<asp:LinkButton id="Lastbutton" runat="server" />
<table id="tblDetails" runat="server"></table>
<div id="PageOptions" runat="server"></div>
<asp:HyperLink id="switchItems" runat="server" />
<table><tr id="rowPrint" runat="server"></tr></table>
<table><tr id="rowEmail" runat="server"></tr></table>
<img id="imgFavorite" runat="server" alt="" />
<asp:Image id="imgImage" runat="server" />
<asp:Image id="imgDetails" runat="server" />
<asp:Image id="imgBio" runat="server" />
<asp:Image id="imgOptions" runat="server" />
<asp:Image id="imgItems" runat="server" />
<span id="hrBio" runat="server"></span>
<span id="hrImage" runat="server"></span>
<asp:HyperLink id="switchImage" runat="server" />
<asp:HyperLink id="groupImage" runat="server" />
<asp:HyperLink id="switchDetails" runat="server" />
<asp:Label id="gSectionID" runat="server" />
<asp:Label id="gTitle" runat="server" />
