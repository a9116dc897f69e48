<%@ Page Inherits="WELNONO.UL_RenewalDetails_View" AutoEventWireup="false" %>
<%@ Register TagPrefix="tt" Namespace="TTtext.FRW" Assembly="Stubs" %>
<%@ Register TagPrefix="td" Namespace="TTDateWeb.TTControl" Assembly="Stubs" %>
<!DOCTYPE html>
<html>
<head>
  <title>UL_RenewalDetails_View</title>
  <script src="/Scripts/jquery.js"></script>
  <script src="/Scripts/WELNONO.js"></script>
</head>
<body>
  <form id="frmMain" runat="server">
    <div class="header"><asp:Label ID="LBLCmpName" runat="server" /> <asp:Label ID="LTXTPGCaption" runat="server" /> <input type="button" id="BtnParent" runat="server" value="Up" /> <input type="button" id="BtnClose" runat="server" value="Close" /> <input type="button" id="BtnHome" runat="server" value="Home" /> <input type="button" id="BtnLogout" runat="server" value="Logout" /> <input type="button" id="BtnExit" runat="server" value="Exit" /> <input type="button" id="BtnHelp" runat="server" value="Help" /> <input type="button" id="btnGetIt" runat="server" value="Go" /></div>
    <div>Go to <input type="text" id="txtGetIt" name="txtGetIt" runat="server" /></div>
    <div id="divToolBar"></div>
    <table class="fields">
      <tr><td><asp:Label ID="LTXTBrID" runat="server" /></td><td><tt:TTtext ID="TXTBrID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTPrdID" runat="server" /></td><td><tt:TTtext ID="TXTPrdID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTOldAcctID" runat="server" /></td><td><tt:TTtext ID="TXTOldAcctID" runat="server" /></td></tr>
      <tr><td></td><td><input type="button" id="TTFTXTBrID" runat="server" value="..." /></td></tr>
      <tr><td></td><td><input type="button" id="TTFTXTOldAcctID" runat="server" value="..." /></td></tr>
      <tr><td></td><td><input type="button" id="TTFTXTPrdID" runat="server" value="..." /></td></tr>
      <tr><td><asp:Label ID="LVLBAcctID" runat="server" /></td><td><asp:TextBox ID="VLBAcctID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBAccType" runat="server" /></td><td><asp:TextBox ID="VLBAccType" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBApplntLName" runat="server" /></td><td><asp:TextBox ID="VLBApplntLName" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBDepDt" runat="server" /></td><td><asp:TextBox ID="VLBDepDt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBDepEffDt" runat="server" /></td><td><asp:TextBox ID="VLBDepEffDt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBAcctCyID" runat="server" /></td><td><asp:TextBox ID="VLBAcctCyID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBPerdMnth" runat="server" /></td><td><asp:TextBox ID="VLBPerdMnth" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBPerdDays" runat="server" /></td><td><asp:TextBox ID="VLBPerdDays" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBODInterest" runat="server" /></td><td><asp:TextBox ID="VLBODInterest" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBDepAmt" runat="server" /></td><td><asp:TextBox ID="VLBDepAmt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCBOPrdSplRateID" runat="server" /></td><td><asp:DropDownList ID="CBOPrdSplRateID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCBOIntDev" runat="server" /></td><td><asp:DropDownList ID="CBOIntDev" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBIntDevPerc" runat="server" /></td><td><asp:TextBox ID="VLBIntDevPerc" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBMatDt" runat="server" /></td><td><asp:TextBox ID="VLBMatDt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBMatAmt" runat="server" /></td><td><asp:TextBox ID="VLBMatAmt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCHKIsODReq" runat="server" /></td><td><asp:CheckBox ID="CHKIsODReq" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBOldDepAmt" runat="server" /></td><td><asp:TextBox ID="VLBOldDepAmt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBTotIntDueTo" runat="server" /></td><td><asp:TextBox ID="VLBTotIntDueTo" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LBTNintparam" runat="server" /></td><td><input type="button" id="BTNintparam" runat="server" value="Interest parameters" /></td></tr>
      <tr><td><asp:Label ID="LBTNROint" runat="server" /></td><td><input type="button" id="BTNROint" runat="server" value="Rate of interest" /></td></tr>
    </table>
    <div class="other">
      <asp:Label ID="sbProcess" runat="server" />
      <asp:Xml ID="Xml2" runat="server" />
      <asp:Xml ID="Xml1" runat="server" />
      <asp:Label ID="msgvalue" runat="server" />
      <asp:Label ID="VTXTBrID" runat="server" />
      <asp:Label ID="VTXTPrdID" runat="server" />
      <asp:Label ID="VVLBAcctID" runat="server" />
      <asp:Label ID="VVLBAccType" runat="server" />
      <asp:Label ID="VVLBApplntLName" runat="server" />
      <asp:Label ID="VVLBDepAmt" runat="server" />
      <asp:Label ID="VVLBDepEffDt" runat="server" />
      <asp:Label ID="VVLBMatAmt" runat="server" />
      <asp:Label ID="VVLBMatDt" runat="server" />
      <asp:Label ID="VVLBPerdDays" runat="server" />
      <asp:Label ID="VVLBPerdMnth" runat="server" />
      <asp:Label ID="LTXTGN_AccountDetails" runat="server" />
      <asp:Label ID="LTXTGN_DepositDetails" runat="server" />
      <asp:Label ID="LTXTGN_SpeciaRateInstructions" runat="server" />
      <asp:Label ID="LTXTGN_InterestRateDetails" runat="server" />
      <asp:Label ID="LTXTGN_MaturityDetails" runat="server" />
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
      <input type="hidden" id="HDNROI" runat="server" />
      <input type="hidden" id="HDNBusnsDate" runat="server" />
      <input type="hidden" id="HDNintparameters" runat="server" />
      <input type="hidden" id="HDNOprtnBranch" runat="server" />
      <input type="hidden" id="HDNMnuID" runat="server" />
      <input type="hidden" id="HDNScrMVal" runat="server" />
      <input type="hidden" id="HDNODInt" runat="server" />
      <input type="hidden" id="HDNInt" runat="server" />
      <input type="hidden" id="HDNMaturityAmt" runat="server" />
      <input type="hidden" id="HDN_HDU_PK_ID" runat="server" />
      <input type="hidden" id="HDN_URL" runat="server" />
      <input type="hidden" id="HdnDynTlBrChange" runat="server" />
      <input type="hidden" id="HDNDisableAll" runat="server" />
      <input type="hidden" id="HdnScrType" runat="server" />
      <input type="hidden" id="HdnErrMsgvalue" runat="server" />
      <input type="button" id="btnHdnErrMsg" runat="server" value="HdnErrMsg" style="display:none" />
      <input type="button" id="btnToolHidden" runat="server" value="ToolHidden" style="display:none" />
      <input type="hidden" id="ToolTxt" runat="server" />
      <input type="hidden" id="PrevToolTxt" runat="server" />
      <input type="hidden" id="HdnErrMsgTxt" runat="server" />
      <input type="hidden" id="HdnMenuID" runat="server" />
      <input type="hidden" id="HdnScreenID" runat="server" />
      <input type="hidden" id="Hdnxml" runat="server" />
      <input type="hidden" id="hdndt" runat="server" />
      <input type="hidden" id="HdnStrTag" runat="server" />
      <input type="hidden" id="HdnPageQryStrVal" runat="server" />
      <input type="button" id="btnChildMnu" runat="server" value="ChildMnu" style="display:none" />
      <input type="button" id="btnGHUHidden" runat="server" value="GHUHidden" style="display:none" />
      <input type="hidden" id="HDNCommon" runat="server" />
      <input type="button" id="btnHidden" runat="server" value="Hidden" style="display:none" />
    </div>
  </form>
  <script>document.addEventListener("DOMContentLoaded", function () { objTB.Build(document.getElementById("HdnScrType") ? document.getElementById("HdnScrType").value : ""); });</script>
</body>
</html>
