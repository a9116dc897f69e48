<%@ Page Inherits="WELNONO.TTErrPage" AutoEventWireup="false" %>
<!DOCTYPE html>
<html>
<head><title>Error</title></head>
<body>
  <h3>An error occurred</h3>
  <p><asp:Label ID="lblErr" runat="server" /></p>
  <a href="/UI_MainMenu.aspx">Back to the menu</a>
</body>
</html>
