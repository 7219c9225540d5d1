<%@ Control Inherits="beldaVan.Support.CssControl" %>
<%@ Register TagPrefix="op" Namespace="Omnipotent" Assembly="Omnipotent" %>
<op:OPStylePicker id="osp" runat="server" DisplayStyle="WYSIWYG" IncludeDefault="True" IncludeList="True" IncludeBlockFormats="False" IncludeCSSStyles="False" />
<asp:TextBox id="theStyle" runat="server" />
<asp:CheckBox id="IncludeCSS" runat="server" AutoPostBack="true" />
