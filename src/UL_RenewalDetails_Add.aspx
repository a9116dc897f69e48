<%@ Page Inherits="WELNONO.UL_RenewalDetails_Add" AutoEventWireup="false" %>
<%@ Register TagPrefix="tt" Namespace="TTtext.FRW" Assembly="Stubs" %>
<%@ Register TagPrefix="td" Namespace="TTDateWeb.TTControl" Assembly="Stubs" %>
<!DOCTYPE html>
<html>
<head>
  <title>UL_RenewalDetails_Add</title>
  <script src="/Scripts/jquery.js"></script>
  <script src="/Scripts/WELNONO.js"></script>
</head>
<body>
  <form id="frmMain" runat="server">
    <div class="header"><asp:Label ID="LBLCmpName" runat="server" /> <asp:Label ID="LTXTPGCaption" runat="server" /> <input type="button" id="BtnClose" runat="server" value="Close" /> <input type="button" id="BtnHome" runat="server" value="Home" /> <input type="button" id="BtnLogout" runat="server" value="Logout" /> <input type="button" id="BtnExit" runat="server" value="Exit" /> <input type="button" id="BtnHelp" runat="server" value="Help" /> <input type="button" id="btnGetIt" runat="server" value="Go" /> <input type="button" id="BtnParent" runat="server" value="Up" /></div>
    <div>Go to <input type="text" id="txtGetIt" name="txtGetIt" runat="server" /></div>
    <div id="divToolBar"></div>
    <table class="fields">
      <tr><td></td><td><asp:TextBox ID="DTXTBrID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTBrID" runat="server" /></td><td><tt:TTtext ID="TXTBrID" runat="server" /></td></tr>
      <tr><td></td><td><asp:TextBox ID="DTXTPrdID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTPrdID" runat="server" /></td><td><tt:TTtext ID="TXTPrdID" runat="server" /></td></tr>
      <tr><td></td><td><asp:TextBox ID="DTXTOldAcctID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTOldAcctID" runat="server" /></td><td><tt:TTtext ID="TXTOldAcctID" runat="server" /></td></tr>
      <tr><td></td><td><input type="button" id="TTFTXTBrID" runat="server" value="..." /></td></tr>
      <tr><td></td><td><input type="button" id="TTFTXTOldAcctID" runat="server" value="..." /></td></tr>
      <tr><td></td><td><input type="button" id="TTFTXTPrdID" runat="server" value="..." /></td></tr>
      <tr><td><asp:Label ID="LTXTRPrdID" runat="server" /></td><td><tt:TTtext ID="TXTRPrdID" runat="server" /></td></tr>
      <tr><td></td><td><asp:TextBox ID="DTXTRPrdID" runat="server" /></td></tr>
      <tr><td></td><td><input type="button" id="TTFTXTRPrdID" runat="server" value="..." /></td></tr>
      <tr><td><asp:Label ID="LLBLAcctID" runat="server" /></td><td><asp:TextBox ID="LBLAcctID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LLBLAccType" runat="server" /></td><td><asp:TextBox ID="LBLAccType" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LLBLApplntLName" runat="server" /></td><td><asp:TextBox ID="LBLApplntLName" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LLBLDepDt" runat="server" /></td><td><asp:TextBox ID="LBLDepDt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTDDepEffDt_TEXT" runat="server" /></td><td><td:TTDateWeb ID="TTDDepEffDt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LLBLAcctCyID" runat="server" /></td><td><asp:TextBox ID="LBLAcctCyID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTNPerdMnth" runat="server" /></td><td><tt:TTtext ID="TTNPerdMnth" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTNPerdDays" runat="server" /></td><td><tt:TTtext ID="TTNPerdDays" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LLBLODInterest" runat="server" /></td><td><asp:TextBox ID="LBLODInterest" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTNaddDepAmt" runat="server" /></td><td><tt:TTtext ID="TTNaddDepAmt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCBOonMaturity" runat="server" /></td><td><asp:DropDownList ID="CBOonMaturity" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTIFSC" runat="server" /></td><td><tt:TTtext ID="TXTIFSC" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTIFSCAcctID" runat="server" /></td><td><tt:TTtext ID="TXTIFSCAcctID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTBankName" runat="server" /></td><td><tt:TTtext ID="TXTBankName" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTBrName" runat="server" /></td><td><tt:TTtext ID="TXTBrName" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTURNNO" runat="server" /></td><td><tt:TTtext ID="TXTURNNO" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTUINO" runat="server" /></td><td><tt:TTtext ID="TXTUINO" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTMICR" runat="server" /></td><td><tt:TTtext ID="TXTMICR" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTNDepAmt" runat="server" /></td><td><tt:TTtext ID="TTNDepAmt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCBOPrdSplRateID" runat="server" /></td><td><asp:DropDownList ID="CBOPrdSplRateID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCBOIntDev" runat="server" /></td><td><asp:DropDownList ID="CBOIntDev" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTNIntDevPerc" runat="server" /></td><td><tt:TTtext ID="TTNIntDevPerc" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LLBLMatDt" runat="server" /></td><td><asp:TextBox ID="LBLMatDt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LLBLMatAmt" runat="server" /></td><td><asp:TextBox ID="LBLMatAmt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCHKIsODReq" runat="server" /></td><td><asp:CheckBox ID="CHKIsODReq" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LLBLOldDepAmt" runat="server" /></td><td><asp:TextBox ID="LBLOldDepAmt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LLBLTotIntDueTo" runat="server" /></td><td><asp:TextBox ID="LBLTotIntDueTo" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LBTNintparam" runat="server" /></td><td><input type="button" id="BTNintparam" runat="server" value="Interest parameters" /></td></tr>
      <tr><td><asp:Label ID="LBTNMaturityAmt" runat="server" /></td><td><input type="button" id="BTNMaturityAmt" runat="server" value="Maturity amount" /></td></tr>
      <tr><td><asp:Label ID="LBTNROint" runat="server" /></td><td><input type="button" id="BTNROint" runat="server" value="Rate of interest" /></td></tr>
    </table>
    <div class="other">
      <asp:Xml ID="Xml1" runat="server" />
      <asp:Xml ID="Xml2" runat="server" />
      <asp:Label ID="msgvalue" runat="server" />
      <asp:Label ID="sbProcess" runat="server" />
      <asp:Label ID="VLBLAcctID" runat="server" />
      <asp:Label ID="VLBLAccType" runat="server" />
      <asp:Label ID="VLBLApplntLName" runat="server" />
      <asp:Label ID="VLBLMatAmt" runat="server" />
      <asp:Label ID="VLBLMatDt" runat="server" />
      <asp:Label ID="VLBLOldDepAmt" runat="server" />
      <asp:Label ID="VTTDDepEffDt_TEXT" runat="server" />
      <asp:Label ID="VTTNDepAmt" runat="server" />
      <asp:Label ID="VTTNPerdDays" runat="server" />
      <asp:Label ID="VTTNPerdMnth" runat="server" />
      <asp:Label ID="VTXTBrID" runat="server" />
      <asp:Label ID="VTXTOldAcctID" runat="server" />
      <asp:Label ID="VTXTPrdID" runat="server" />
      <asp:Label ID="LTXTGN_AccountDetails" runat="server" />
      <asp:Label ID="LTXTGN_RenewalDetails" runat="server" />
      <asp:Label ID="LTXTGN_SpecialRateInstructions" runat="server" />
      <asp:Label ID="LTXTGN_InterestRateDetails" runat="server" />
      <asp:Label ID="LTXTGN_MaturityDetails" runat="server" />
      <div id="divDet" runat="server"></div>
      <div id="divKeyF" runat="server"></div>
      <asp:Label ID="VTXTRPrdID" runat="server" />
      <asp:Label ID="VTTNaddDepAmt" runat="server" />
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
      <input type="hidden" id="HDNRenwlPenalAmt" runat="server" />
      <input type="hidden" id="HDNROI" runat="server" />
      <input type="hidden" id="HDNBusnsDate" runat="server" />
      <input type="hidden" id="HDNintparameters" runat="server" />
      <input type="hidden" id="HDNOprtnBranch" runat="server" />
      <input type="hidden" id="HDNMnuID" runat="server" />
      <input type="hidden" id="HDNScrMVal" runat="server" />
      <input type="hidden" id="HDNODInt" runat="server" />
      <input type="hidden" id="HDNInt" runat="server" />
      <input type="hidden" id="HDN_HDU_PK_ID" runat="server" />
      <input type="hidden" id="HDN_URL" runat="server" />
      <input type="hidden" id="HdnDynTlBrChange" runat="server" />
      <input type="hidden" id="HDNDisableAll" runat="server" />
      <input type="button" id="btnGHUHidden" runat="server" value="GHUHidden" style="display:none" />
      <input type="hidden" id="HDNCommon" runat="server" />
      <input type="hidden" id="HdnPageQryStrVal" runat="server" />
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
      <input type="button" id="btnChildMnu" runat="server" value="ChildMnu" style="display:none" />
      <input type="button" id="btnHidden" runat="server" value="Hidden" style="display:none" />
      <input type="hidden" id="Hdnint_type" runat="server" />
    </div>
  </form>
  <script>document.addEventListener("DOMContentLoaded", function () { objTB.Build(document.getElementById("HdnScrType") ? document.getElementById("HdnScrType").value : ""); });</script>
</body>
</html>
