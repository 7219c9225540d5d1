<%@ Page Inherits="beldaVan.ImageUpload" %>
<%@ Register TagPrefix="bc" Namespace="beldaVan.Control" Assembly="BrivaVan.Web" %>
<%@ Register TagPrefix="igtab" Namespace="Infragistics.WebUI.UltraWebTab" Assembly="Infragistics.WebUI.Shared" %>
<%@ Register TagPrefix="au" Namespace="ActiveUp.WebControls" Assembly="ActiveUp.WebControls" %>
<html>
<head><link id="sysCSS" runat="server" /><link id="pdCSS" runat="server" /></head>
<body>
<form runat="server" enctype="multipart/form-data">
<bc:MessageControl id="theMessage" runat="server" />
<asp:DropDownList id="ddLocation" runat="server" AutoPostBack="true" /> <asp:DropDownList id="ddFolders" runat="server" AutoPostBack="true" />
<asp:ImageButton id="upDirectory" runat="server" /> <asp:ImageButton id="deleteDir" runat="server" />
<asp:HyperLink id="createDir" runat="server" /> <asp:TextBox id="folderName" runat="server" /> <asp:ImageButton id="saveDir" runat="server" />
<igtab:UltraWebTab id="tabItem" runat="server">
 <Tabs>
  <igtab:Tab Text="Files">
   <ContentTemplate>
    <asp:DropDownList id="ddSkin" runat="server" AutoPostBack="true" />
    <asp:ListBox id="lstFiles" runat="server" AutoPostBack="true" />
    <table><tr><td id="cellImage" runat="server"></td></tr></table>
    <input type="file" id="FileUpload" runat="server" />
    <asp:ImageButton id="uploadFile" runat="server" /> <asp:ImageButton id="copyFile" runat="server" /> <asp:ImageButton id="deleteFile" runat="server" />
    <asp:CheckBox id="setAll" runat="server" /> <asp:CheckBox id="setAutoLoad" runat="server" /> <asp:CheckBox id="setSize" runat="server" />
    <au:UploadApplet id="javaUpload" runat="server" />
   </ContentTemplate>
  </igtab:Tab>
 </Tabs>
</igtab:UltraWebTab>
<table id="showExtras" runat="server"><tr><td><asp:Image id="assetIcon" runat="server" /> <asp:Label id="lblFile" runat="server" />
  <asp:HyperLink id="lnkFile" runat="server" /></td></tr></table>
<bc:MessageControl id="theMessage2" runat="server" />
<asp:HyperLink id="btnClose" runat="server" />
</form>
</body>
</html>
