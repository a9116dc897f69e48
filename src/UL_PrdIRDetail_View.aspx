<%@ Page Inherits="WELNONO.UL_PrdIRDetail_View" AutoEventWireup="false" %>
<%@ Register TagPrefix="tt" Namespace="TTtext.FRW" Assembly="Stubs" %>
<%@ Register TagPrefix="td" Namespace="TTDateWeb.TTControl" Assembly="Stubs" %>
<%@ Register TagPrefix="wel" Namespace="WELNONO" Assembly="WELNONO" %>
<!DOCTYPE html>
<html>
<head>
  <title>UL_PrdIRDetail_View</title>
  <script src="/Scripts/jquery.js"></script>
  <script src="/Scripts/WELNONO.js"></script>
  <script src="/Scripts/Grid.js"></script>
</head>
<body>
  <form id="frmMain" runat="server">
    <div class="header"><asp:Label ID="LBLCmpName" runat="server" /> <asp:Label ID="LTXTPGCaption" runat="server" /> <input type="button" id="BtnParent" runat="server" value="Up" /> <input type="button" id="BtnClose" runat="server" value="Close" /> <input type="button" id="BtnHome" runat="server" value="Home" /> <input type="button" id="BtnLogout" runat="server" value="Logout" /> <input type="button" id="BtnExit" runat="server" value="Exit" /> <input type="button" id="BtnHelp" runat="server" value="Help" /> <input type="button" id="btnGetIt" runat="server" value="Go" /></div>
    <div>Go to <input type="text" id="txtGetIt" name="txtGetIt" runat="server" /></div>
    <div id="divToolBar"></div>
    <table class="fields">
      <tr><td></td><td><asp:TextBox ID="DTXTPrdID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTPrdID" runat="server" /></td><td><tt:TTtext ID="TXTPrdID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCBOCyID" runat="server" /></td><td><asp:DropDownList ID="CBOCyID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCBOIRType" runat="server" /></td><td><asp:DropDownList ID="CBOIRType" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTDEffDate_TEXT" runat="server" /></td><td><td:TTDateWeb ID="TTDEffDate" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCHKIsRevActLvl" runat="server" /></td><td><asp:CheckBox ID="CHKIsRevActLvl" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCBODurSlabType" runat="server" /></td><td><asp:DropDownList ID="CBODurSlabType" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCBOAmtSlabType" runat="server" /></td><td><asp:DropDownList ID="CBOAmtSlabType" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCBOPerSlabType" runat="server" /></td><td><asp:DropDownList ID="CBOPerSlabType" runat="server" /></td></tr>
      <tr><td></td><td><asp:TextBox ID="DVLBDurSlab" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBDurSlab" runat="server" /></td><td><asp:TextBox ID="VLBDurSlab" runat="server" /></td></tr>
      <tr><td></td><td><asp:TextBox ID="DVLBAmtSlab" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBAmtSlab" runat="server" /></td><td><asp:TextBox ID="VLBAmtSlab" runat="server" /></td></tr>
      <tr><td></td><td><asp:TextBox ID="DVLBPerSlab" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBPerSlab" runat="server" /></td><td><asp:TextBox ID="VLBPerSlab" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBROI" runat="server" /></td><td><asp:TextBox ID="VLBROI" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBPenalROI" runat="server" /></td><td><asp:TextBox ID="VLBPenalROI" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBPenalty" runat="server" /></td><td><asp:TextBox ID="VLBPenalty" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBExpiryROI" runat="server" /></td><td><asp:TextBox ID="VLBExpiryROI" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBPreClsROI" runat="server" /></td><td><asp:TextBox ID="VLBPreClsROI" runat="server" /></td></tr>
      <tr><td></td><td><input type="button" id="btnAddToGRDGrdIRDET" runat="server" value="AddToGRDGrdIRDET" /></td></tr>
      <tr><td></td><td><wel:Grid ID="GRDGrdIRDET" runat="server" Columns="DurSlab=VLBDurSlab;AmtSlab=VLBAmtSlab;PerSlab=VLBPerSlab;ROI=VLBROI;PenalROI=VLBPenalROI;Penalty=VLBPenalty;ExpiryROI=VLBExpiryROI;PreClsROI=VLBPreClsROI" /></td></tr>
      <tr><td></td><td><input type="button" id="TTFTTDEffDate" runat="server" value="..." /></td></tr>
      <tr><td></td><td><input type="button" id="TTFTXTPrdID" runat="server" value="..." /></td></tr>
    </table>
    <div class="other">
      <asp:Label ID="sbProcess" runat="server" />
      <asp:Label ID="VCBOCyID" runat="server" />
      <asp:Label ID="VCBOIRType" runat="server" />
      <asp:Label ID="VGRDGrdIRDET" runat="server" />
      <asp:Label ID="VTTDEffDate_TEXT" runat="server" />
      <asp:Label ID="VTXTPrdID" runat="server" />
      <asp:Xml ID="Xml1" runat="server" />
      <asp:Xml ID="Xml2" runat="server" />
      <asp:Label ID="msgvalue" runat="server" />
      <asp:Label ID="VVLBAmtSlab" runat="server" />
      <asp:Label ID="VVLBDurSlab" runat="server" />
      <asp:Label ID="VVLBPerSlab" runat="server" />
      <asp:Label ID="VVLBROI" runat="server" />
      <asp:Label ID="LTXTGN_IRDetails" runat="server" />
      <div id="divDet" runat="server"></div>
      <div id="divKeyF" runat="server"></div>
    </div>
    <table class="status"><tr>
      <td id="tdMenuPath" runat="server"></td>
      <td id="tdBankName" runat="server"></td>
      <td id="tdPrdDesc" runat="server"></td>
      <td id="tdBusDt" runat="server"></td>
      <td id="sbModifiedBy" runat="server"></td>
      <td id="sbModifiedDate" runat="server"></td>
      <td id="sbRecStatus" runat="server"></td>
      <td id="sbRecModifiedStatus" runat="server"></td>
      <td id="sbUsrPnl" runat="server"></td>
      <td id="sbDatePnl" runat="server"></td>
      <td id="sbOprTag" runat="server"></td>
    </tr></table>
    <div style="display:none">
      <input type="hidden" id="HDNIRID" runat="server" />
      <input type="hidden" id="HDNOpBrid" runat="server" />
      <input type="hidden" id="HDNPKID" runat="server" />
      <input type="hidden" id="HDNDurSlabID" runat="server" />
      <input type="hidden" id="HDNAmtSlabID" runat="server" />
      <input type="hidden" id="HDNPercSlabID" runat="server" />
      <input type="hidden" id="HDN_HDU_PK_ID" runat="server" />
      <input type="hidden" id="HDN_URL" runat="server" />
      <input type="hidden" id="HdnDynTlBrChange" runat="server" />
      <input type="hidden" id="HDNDisableAll" runat="server" />
      <input type="hidden" id="ToolTxt" runat="server" />
      <input type="hidden" id="PrevToolTxt" runat="server" />
      <input type="hidden" id="HdnErrMsgTxt" runat="server" />
      <input type="hidden" id="HdnMenuID" runat="server" />
      <input type="hidden" id="HdnScreenID" runat="server" />
      <input type="hidden" id="Hdnxml" runat="server" />
      <input type="hidden" id="hdndt" runat="server" />
      <input type="hidden" id="HdnStrTag" runat="server" />
      <input type="hidden" id="hdnGrdRecStatus" runat="server" />
      <input type="hidden" id="HdnPageQryStrVal" runat="server" />
      <input type="button" id="btnChildMnu" runat="server" value="ChildMnu" style="display:none" />
      <input type="button" id="btnGHUHidden" runat="server" value="GHUHidden" style="display:none" />
      <input type="hidden" id="HDNCommon" runat="server" />
      <input type="hidden" id="HdnScrType" runat="server" />
      <input type="hidden" id="HdnErrMsgvalue" runat="server" />
      <input type="button" id="btnHdnErrMsg" runat="server" value="HdnErrMsg" style="display:none" />
      <input type="button" id="btnToolHidden" runat="server" value="ToolHidden" style="display:none" />
      <input type="button" id="btnHidden" runat="server" value="Hidden" style="display:none" />
    </div>
  </form>
  <script>document.addEventListener("DOMContentLoaded", function () { objTB.Build(document.getElementById("HdnScrType") ? document.getElementById("HdnScrType").value : ""); });</script>
</body>
</html>
