<%@ Control Inherits="BrivaVan.SignIn" %>
<table>
  <tr><td>E-mail</td><td><asp:TextBox id="email" runat="server" /></td></tr>
  <tr><td>Password</td><td><asp:TextBox id="password" runat="server" TextMode="Password" /></td></tr>
  <tr><td colspan="2"><asp:CheckBox id="RememberCheckbox" runat="server" Text="Remember me" /> <asp:Button id="SigninBtn" runat="server" Text="Sign in" /></td></tr>
  <tr><td colspan="2"><asp:Label id="Message" runat="server" /></td></tr>
</table>
