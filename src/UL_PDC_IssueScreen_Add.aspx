<%@ Page Inherits="WELNONO.UL_PDC_IssueScreen_Add" AutoEventWireup="false" %>
<%@ Register TagPrefix="tt" Namespace="TTtext.FRW" Assembly="Stubs" %>
<%@ Register TagPrefix="td" Namespace="TTDateWeb.TTControl" Assembly="Stubs" %>
<%@ Register TagPrefix="wel" Namespace="WELNONO" Assembly="WELNONO" %>
<!DOCTYPE html>
<html>
<head>
  <title>UL_PDC_IssueScreen_Add</title>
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
      <tr><td><asp:Label ID="LTXTBrID" runat="server" /></td><td><tt:TTtext ID="TXTBrID" runat="server" /> <input type="button" id="TTFTXTBrID" runat="server" value="..." /> <asp:TextBox ID="DTXTBrID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTPrdID" runat="server" /></td><td><tt:TTtext ID="TXTPrdID" runat="server" /> <input type="button" id="TTFTXTPrdID" runat="server" value="..." /> <asp:TextBox ID="DTXTPrdID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTAcctID" runat="server" /></td><td><tt:TTtext ID="TXTAcctID" runat="server" AutoPostBack="true" /> <input type="button" id="TTFTXTAcctID" runat="server" value="..." /> <asp:TextBox ID="DTXTAcctID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTMemLName" runat="server" /></td><td><tt:TTtext ID="TXTMemLName" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTNEMIAmt" runat="server" /></td><td><tt:TTtext ID="TTNEMIAmt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTDLast_Date_TEXT" runat="server" /></td><td><td:TTDateWeb ID="TTDLast_Date" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTNTotalPDCChequeAmount" runat="server" /></td><td><tt:TTtext ID="TTNTotalPDCChequeAmount" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTPDCReceiptRefNo" runat="server" /></td><td><tt:TTtext ID="TXTPDCReceiptRefNo" runat="server" /> <input type="button" id="TTFTXTPDCReceiptRefNo" runat="server" value="..." /></td></tr>
      <tr><td><asp:Label ID="LTTDPDCReceiptDt_TEXT" runat="server" /></td><td><td:TTDateWeb ID="TTDPDCReceiptDt" runat="server" /></td></tr>
      <tr><td></td><td><asp:Label ID="LTXTGN_BankDetails" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCHKMulti_Bank" runat="server" /></td><td><asp:CheckBox ID="CHKMulti_Bank" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTNo_Bank" runat="server" /></td><td><tt:TTtext ID="TXTNo_Bank" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTBankName" runat="server" /></td><td><tt:TTtext ID="TXTBankName" runat="server" /> <input type="button" id="TTFTXTBankName" runat="server" value="..." /> <asp:TextBox ID="DTXTBankName" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTDraweeBranch" runat="server" /></td><td><tt:TTtext ID="TXTDraweeBranch" runat="server" /> <input type="button" id="TTFTXTBranchName" runat="server" value="..." /> <asp:TextBox ID="DTXTDraweeBranch" runat="server" /></td></tr>
      <tr><td></td><td><input type="button" id="btnAddToGRDBankDetails" runat="server" value="Add bank" /></td></tr>
      <tr><td></td><td><wel:Grid ID="GRDBankDetails" runat="server" Columns="BankName=TXTBankName;DraweeBranch=TXTDraweeBranch" /></td></tr>
      <tr><td><asp:Label ID="LTXTMICRTYPE" runat="server" /></td><td><asp:DropDownList ID="CBOMICRTYPE" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTMICRNO" runat="server" /></td><td><tt:TTtext ID="TXTMICRNO" runat="server" AutoPostBack="true" /> <asp:TextBox ID="DTXTMICRNO" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTBRSPrdId" runat="server" /></td><td><tt:TTtext ID="TXTBRSPrdId" runat="server" /> <input type="button" id="TTFTXTBRSPrdId" runat="server" value="..." /> <asp:TextBox ID="DTXTBRSPrdId" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTBRSAcctId" runat="server" /></td><td><tt:TTtext ID="TXTBRSAcctId" runat="server" /> <input type="button" id="TTFTXTBRSAcctId" runat="server" value="..." /> <asp:TextBox ID="DTXTBRSAcctId" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTECSAcctID" runat="server" /></td><td><tt:TTtext ID="TXTECSAcctID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTAcctHLDName" runat="server" /></td><td><tt:TTtext ID="TXTAcctHLDName" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTECS" runat="server" /></td><td><tt:TTtext ID="TXTECSAccttype" runat="server" /> <input type="button" id="TTFTXTECS" runat="server" value="..." /> <asp:TextBox ID="DTXTECSAccttype" runat="server" /></td></tr>
      <tr><td></td><td><asp:Label ID="LTXTGN_ChequeDetails" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCBOChequeType" runat="server" /></td><td><asp:DropDownList ID="CBOChequeType" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCBOChequeStatus" runat="server" /></td><td><asp:DropDownList ID="CBOChequeStatus" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTNFromChequeNo" runat="server" /></td><td><tt:TTtext ID="TTNFromChequeNo" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTNToChequeNo" runat="server" /></td><td><tt:TTtext ID="TTNToChequeNo" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTNAmount" runat="server" /></td><td><tt:TTtext ID="TTNAmount" runat="server" AutoPostBack="true" /></td></tr>
      <tr><td><asp:Label ID="LTTDChequeDt_TEXT" runat="server" /></td><td><td:TTDateWeb ID="TTDChequeDt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTDToChequeDt_TEXT" runat="server" /></td><td><td:TTDateWeb ID="TTDToChequeDt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTNTotalChequeAmount" runat="server" /></td><td><tt:TTtext ID="TTNTotalChequeAmount" runat="server" /></td></tr>
      <tr><td></td><td><input type="button" id="btnAddToGRDDetails" runat="server" value="Add cheque" /></td></tr>
      <tr><td></td><td><wel:Grid ID="GRDDetails" runat="server" Columns="PDC_Chequeno=HDNPDC_Chequeno;PDC_ChqDt=HDNPDC_ChqDt;PDC_Amount=HDNPDC_Amount;PDC_BnkName=HDNPDC_BnkName;PDC_DraweeBranch=HDNPDC_DraweeBranch;PDC_ChequeType=HDNPDC_ChequeType;PDC_ChequeStatus=HDNPDC_ChequeStatus" /></td></tr>
    </table>
    <div class="other">
      <asp:Xml ID="Xml2" runat="server" />
      <asp:Label ID="VCBOChequeStatus" runat="server" />
      <asp:Label ID="VCBOChequeType" runat="server" />
      <asp:Label ID="VGRDBankDetails" runat="server" />
      <asp:Label ID="VGRDDetails" runat="server" />
      <asp:Label ID="VTTDChequeDt_TEXT" runat="server" />
      <asp:Label ID="VTTDLast_Date_TEXT" runat="server" />
      <asp:Label ID="VTTDPDCReceiptDt_TEXT" runat="server" />
      <asp:Label ID="VTTNAmount" runat="server" />
      <asp:Label ID="VTTNFromChequeNo" runat="server" />
      <asp:Label ID="VTTNToChequeNo" runat="server" />
      <asp:Label ID="VTTNTotalChequeAmount" runat="server" />
      <asp:Label ID="VTTNTotalPDCChequeAmount" runat="server" />
      <asp:Label ID="VTXTAcctID" runat="server" />
      <asp:Label ID="VTXTBankName" runat="server" />
      <asp:Label ID="VTXTBrID" runat="server" />
      <asp:Label ID="VTXTDraweeBranch" runat="server" />
      <asp:Label ID="VTXTMemLName" runat="server" />
      <asp:Label ID="VTXTNo_Bank" runat="server" />
      <asp:Label ID="VTXTPDCReceiptRefNo" runat="server" />
      <asp:Label ID="VTXTPrdID" runat="server" />
      <div id="divDet" runat="server"></div>
      <div id="divKeyF" runat="server"></div>
      <asp:Xml ID="Xml1" runat="server" />
      <asp:Label ID="msgvalue" runat="server" />
      <asp:Label ID="sbProcess" runat="server" />
      <asp:Label ID="VTXTMICRNO" runat="server" />
      <asp:Label ID="VTXTBRSPrdId" runat="server" />
      <asp:Label ID="VTXTBRSAcctId" runat="server" />
      <asp:Label ID="VTXTECSAcctID" runat="server" />
      <asp:Label ID="VTXTAcctHLDName" runat="server" />
      <asp:Label ID="Label1" runat="server" />
      <asp:Label ID="VTTDToChequeDt_TEXT" runat="server" />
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
      <input type="hidden" id="HDNPDC_DraweeBranch" runat="server" />
      <input type="hidden" id="HDNPDC_BnkName" runat="server" />
      <input type="hidden" id="HDNPDC_Amount" runat="server" />
      <input type="hidden" id="HDNPDC_Chequeno" runat="server" />
      <input type="hidden" id="HDNPDC_ChqDt" runat="server" />
      <input type="hidden" id="HDNChequeNo" runat="server" />
      <input type="hidden" id="HDNPDC_ChequeStatus" runat="server" />
      <input type="hidden" id="HDNPDC_ChequeType" runat="server" />
      <input type="hidden" id="HDNOprBrId" runat="server" />
      <input type="hidden" id="HDNCheque" runat="server" />
      <input type="hidden" id="HDN_HDU_PK_ID" runat="server" />
      <input type="hidden" id="HDN_URL" runat="server" />
      <input type="hidden" id="HDNDynTlBrChange" runat="server" />
      <input type="hidden" id="HDNDisableAll" runat="server" />
      <input type="hidden" id="HdnPageQryStrVal" runat="server" />
      <input type="hidden" id="HdnScrType" runat="server" />
      <input type="hidden" id="ToolTxt" runat="server" />
      <input type="hidden" id="HdnErrMsgTxt" runat="server" />
      <input type="hidden" id="HdnMenuID" runat="server" />
      <input type="hidden" id="HdnScreenID" runat="server" />
      <input type="button" id="btnHidden" runat="server" value="Hidden" style="display:none" />
      <input type="hidden" id="HDNDate" runat="server" />
      <input type="hidden" id="HdnErrMsgvalue" runat="server" />
      <input type="button" id="btnChildMnu" runat="server" value="ChildMnu" style="display:none" />
      <input type="button" id="btnGHUHidden" runat="server" value="GHUHidden" style="display:none" />
      <input type="hidden" id="HDNCommon" runat="server" />
      <input type="button" id="btnHdnErrMsg" runat="server" value="HdnErrMsg" style="display:none" />
      <input type="button" id="btnToolHidden" runat="server" value="ToolHidden" style="display:none" />
      <input type="hidden" id="PrevToolTxt" runat="server" />
      <input type="hidden" id="Hdnxml" runat="server" />
      <input type="hidden" id="hdndt" runat="server" />
      <input type="hidden" id="HdnStrTag" runat="server" />
      <input type="hidden" id="hdnGrdRecStatus" runat="server" />
      <input type="hidden" id="HDN_ExpiryDate" runat="server" />
      <input type="hidden" id="HdnchequeStatus" runat="server" />
    </div>
  </form>
  <script>document.addEventListener("DOMContentLoaded", function () { objTB.Build(document.getElementById("HdnScrType") ? document.getElementById("HdnScrType").value : ""); });</script>
</body>
</html>
