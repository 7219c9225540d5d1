<%@ Control Inherits="BrivaVan.Control.PopupControl" %>
<%@ Register TagPrefix="ew" Namespace="EeekSoft.Web" Assembly="EeekSoft.Web.PopupWin" %>
<ew:PopupWin id="PopupWin1" runat="server" />
