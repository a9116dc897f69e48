<%@ Page Inherits="WELNONO.UL_ImageDetl_Add" AutoEventWireup="false" %>
<!DOCTYPE html>
<html>
<head><title>Signature</title></head>
<body>
  <form id="frmImage" runat="server">
    <p><asp:Label ID="lblKeys" runat="server" /></p>
    <p><asp:Image ID="imgSign" runat="server" Visible="false" /></p>
    <p><asp:Label ID="lblMsg" runat="server" /></p>
    <input type="button" value="Close" onclick="window.close()" />
  </form>
</body>
</html>
