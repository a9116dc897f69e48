<%@ Page Inherits="WELNONO.UI_login" AutoEventWireup="false" %>
<!DOCTYPE html>
<html>
<head><title>Sign in</title></head>
<body>
  <form id="frmLogin" runat="server">
    <h3>Sign in (stand-in for the bank's sign-in service)</h3>
    User id <asp:TextBox ID="txtUsrId" runat="server" />
    <asp:Button ID="btnLogin" runat="server" Text="Sign in" />
    <asp:Label ID="lblMsg" runat="server" ForeColor="Red" />
  </form>
</body>
</html>
