<%@ Page Inherits="WELNONO.UL_Image_add" AutoEventWireup="false" %>
<!DOCTYPE html>
<html>
<head><title>Signature</title></head>
<body>
  <form id="frmImage" runat="server" enctype="multipart/form-data">
    <p><asp:Label ID="lblKeys" runat="server" /></p>
    <p><asp:Image ID="imgSign" runat="server" Visible="false" /></p>
    <p><asp:FileUpload ID="fupImage" runat="server" /> <asp:Button ID="btnUpload" runat="server" Text="Upload" /></p>
    <p><asp:Label ID="lblMsg" runat="server" /></p>
    <input type="button" value="Close" onclick="window.close()" />
  </form>
</body>
</html>
