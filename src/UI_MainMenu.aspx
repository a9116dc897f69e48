<%@ Page Inherits="WELNONO.UI_MainMenu" AutoEventWireup="false" %>
<!DOCTYPE html>
<html>
<head><title>Deposits</title></head>
<body>
  <form id="frmMenu" runat="server">
    <h3>Deposits</h3>
    <asp:Label ID="lblUser" runat="server" />
    <ul><asp:PlaceHolder ID="phMenu" runat="server" /></ul>
    <a href="/UI_login.aspx">Sign out</a>
  </form>
</body>
</html>
