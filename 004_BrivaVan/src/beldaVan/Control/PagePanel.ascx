<%@ Control Inherits="beldaVan.Control.PagePanel" %>
<asp:HyperLink id="elementPrint" runat="server" />
<asp:HyperLink id="elementEmail" runat="server" />
<asp:HyperLink id="switchDetails" runat="server" />
<asp:HyperLink id="pElementsID" runat="server" />
<asp:Label id="pTitle" runat="server" />
<asp:Label id="pType" runat="server" />
<asp:Label id="pSecure" runat="server" />
<asp:Label id="pReviewer" runat="server" />
<asp:Label id="pStatus" runat="server" />
<asp:HyperLink id="switchMeta" runat="server" />
<asp:Label id="pDescription" runat="server" />
<asp:Label id="pAuthor" runat="server" />
<asp:Label id="pLocation" runat="server" />
<asp:Label id="pRevisit" runat="server" />
<asp:Label id="pExpire" runat="server" />
<asp:HyperLink id="switchAuto" runat="server" />
<asp:Label id="pTitleBar" runat="server" />
<asp:Label id="pTabList" runat="server" />
<asp:Label id="pStatusBar" runat="server" />
<asp:Label id="pMenuBar" runat="server" />
<asp:Label id="pPopupBar" runat="server" />
<asp:HyperLink id="switchOptions" runat="server" />
<table id="tblDetails" runat="server"></table>
<table id="tblMeta" runat="server"></table>
<table id="tblAuto" runat="server"></table>
<table id="tblOptions" runat="server"></table>
<table><tr id="rowPrint" runat="server"></tr></table>
<img id="imgPrint" runat="server" alt="" />
<table><tr id="rowEmail" runat="server"></tr></table>
<img id="imgEmail" runat="server" alt="" />
<asp:Image id="imgDetails" runat="server" />
<asp:Image id="imgMeta" runat="server" />
<asp:Image id="imgAuto" runat="server" />
<asp:Image id="imgOptions" runat="server" />
