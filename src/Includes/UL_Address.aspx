<%@ Page Inherits="WELNONO.UL_Address" AutoEventWireup="false" %>
<!DOCTYPE html>
<html>
<head>
  <title>Address</title>
  <script src="/Scripts/WELNONO.js"></script>
  <script>
    // The address dialog: window.dialogArguments = {strtag: "Y" for read only, str: the address XML
    // <ADDRESS><ROW><Addr1/><Addr2/><City/><PinCode/></ROW></ADDRESS>}; OK returns {str: the new XML} in window.returnValue.
    var AddrFields = ['Addr1', 'Addr2', 'City', 'PinCode'];
    function FnAddrLoad() {
      var arg = window.dialogArguments || {};
      if (arg.str) {
        var doc = new DOMParser().parseFromString(arg.str, 'text/xml');
        AddrFields.forEach(function (f) { var e = doc.getElementsByTagName(f)[0]; if (e) document.getElementById(f).value = e.textContent; });
      }
      var ro = arg.strtag == 'Y';
      AddrFields.forEach(function (f) { document.getElementById(f).readOnly = ro; });
      window.returnValue = { str: arg.str || '' };
    }
    function FnAddrOk() {
      var doc = document.implementation.createDocument('', 'ADDRESS', null), row = doc.createElement('ROW');
      AddrFields.forEach(function (f) { var e = doc.createElement(f); e.textContent = document.getElementById(f).value; row.appendChild(e); });
      doc.documentElement.appendChild(row);
      if ((window.dialogArguments || {}).strtag != 'Y') window.returnValue = { str: new XMLSerializer().serializeToString(doc) };
      window.close();
    }
  </script>
</head>
<body onload="FnAddrLoad()">
  <form id="frmAddress" runat="server">
    <table>
      <tr><td>Address line 1</td><td><input type="text" id="Addr1" size="50" /></td></tr>
      <tr><td>Address line 2</td><td><input type="text" id="Addr2" size="50" /></td></tr>
      <tr><td>City</td><td><input type="text" id="City" /></td></tr>
      <tr><td>PIN code</td><td><input type="text" id="PinCode" /></td></tr>
    </table>
    <input type="button" id="btnOK" value="OK" onclick="FnAddrOk()" />
    <input type="button" id="btnCancel" value="Cancel" onclick="window.close()" />
  </form>
</body>
</html>
