<%@ Page Inherits="WELNONO.UL_ProductEnt_View" AutoEventWireup="false" %>
<%@ Register TagPrefix="tt" Namespace="TTtext.FRW" Assembly="Stubs" %>
<%@ Register TagPrefix="td" Namespace="TTDateWeb.TTControl" Assembly="Stubs" %>
<!DOCTYPE html>
<html>
<head>
  <title>UL_ProductEnt_View</title>
  <script src="/Scripts/jquery.js"></script>
  <script src="/Scripts/WELNONO.js"></script>
</head>
<body>
  <form id="frmMain" runat="server">
    <div class="header"><asp:Label ID="LBLCmpName" runat="server" /> <asp:Label ID="LTXTPGCaption" runat="server" /> <input type="button" id="BtnParent" runat="server" value="Up" /> <input type="button" id="BtnClose" runat="server" value="Close" /> <input type="button" id="BtnHome" runat="server" value="Home" /> <input type="button" id="BtnLogout" runat="server" value="Logout" /> <input type="button" id="BtnExit" runat="server" value="Exit" /> <input type="button" id="BtnHelp" runat="server" value="Help" /> <input type="button" id="btnGetIt" runat="server" value="Go" /></div>
    <div>Go to <input type="text" id="txtGetIt" name="txtGetIt" runat="server" /></div>
    <div id="divToolBar"></div>
    <table class="fields">
      <tr><td><asp:Label ID="LTTNPrdID" runat="server" /></td><td><tt:TTtext ID="TTNPrdID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBAlterId" runat="server" /></td><td><asp:TextBox ID="VLBAlterId" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBPrdShrtDesc" runat="server" /></td><td><asp:TextBox ID="VLBPrdShrtDesc" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBPrdName" runat="server" /></td><td><asp:TextBox ID="VLBPrdName" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LMULPrdDesc" runat="server" /></td><td><asp:TextBox ID="MULPrdDesc" runat="server" TextMode="MultiLine" Rows="3" /></td></tr>
      <tr><td></td><td><asp:TextBox ID="DVLBPrdTopLvl" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBPrdTopLvl" runat="server" /></td><td><asp:TextBox ID="VLBPrdTopLvl" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCBOPrdType" runat="server" /></td><td><asp:DropDownList ID="CBOPrdType" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCBOPrdCatgry" runat="server" /></td><td><asp:DropDownList ID="CBOPrdCatgry" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCBOAcctTxnEntrySeq" runat="server" /></td><td><asp:DropDownList ID="CBOAcctTxnEntrySeq" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCBOBalnType" runat="server" /></td><td><asp:DropDownList ID="CBOBalnType" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCHKIsIntDev" runat="server" /></td><td><asp:CheckBox ID="CHKIsIntDev" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCHKIsReqMinIntDue" runat="server" /></td><td><asp:CheckBox ID="CHKIsReqMinIntDue" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBMinIntDueDay" runat="server" /></td><td><asp:TextBox ID="VLBMinIntDueDay" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCHKIsReqMonthBaln" runat="server" /></td><td><asp:CheckBox ID="CHKIsReqMonthBaln" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBMonthBalnDays" runat="server" /></td><td><asp:TextBox ID="VLBMonthBalnDays" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCHKPerdAllowOverride" runat="server" /></td><td><asp:CheckBox ID="CHKPerdAllowOverride" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBLnPeriodYrs" runat="server" /></td><td><asp:TextBox ID="VLBLnPeriodYrs" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBLnPeriodMns" runat="server" /></td><td><asp:TextBox ID="VLBLnPeriodMns" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBLnPeriodDays" runat="server" /></td><td><asp:TextBox ID="VLBLnPeriodDays" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCHKHasRepatriate" runat="server" /></td><td><asp:CheckBox ID="CHKHasRepatriate" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBMinIntSpread" runat="server" /></td><td><asp:TextBox ID="VLBMinIntSpread" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBMaxIntSpread" runat="server" /></td><td><asp:TextBox ID="VLBMaxIntSpread" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBNoofWithDrwl" runat="server" /></td><td><asp:TextBox ID="VLBNoofWithDrwl" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCHKIsMinBaln" runat="server" /></td><td><asp:CheckBox ID="CHKIsMinBaln" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBMinBalnAmt" runat="server" /></td><td><asp:TextBox ID="VLBMinBalnAmt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCHKIsODAllowed" runat="server" /></td><td><asp:CheckBox ID="CHKIsODAllowed" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBODGracePeriod" runat="server" /></td><td><asp:TextBox ID="VLBODGracePeriod" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBPreClsDev" runat="server" /></td><td><asp:TextBox ID="VLBPreClsDev" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBODIntAllowPerd" runat="server" /></td><td><asp:TextBox ID="VLBODIntAllowPerd" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCHKReceiptReq" runat="server" /></td><td><asp:CheckBox ID="CHKReceiptReq" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LBTNIntParameters" runat="server" /></td><td><input type="button" id="BTNIntParameters" runat="server" value="IntParameters" /></td></tr>
      <tr><td></td><td><input type="button" id="TTFTTNPrdID" runat="server" value="..." /></td></tr>
    </table>
    <div class="other">
      <asp:Label ID="msgvalue" runat="server" />
      <asp:Label ID="sbProcess" runat="server" />
      <asp:Label ID="VCBOAcctTxnEntrySeq" runat="server" />
      <asp:Label ID="VMULPrdDesc" runat="server" />
      <asp:Label ID="VHDNInterPrdId" runat="server" />
      <asp:Label ID="VVLBPrdTopLvl" runat="server" />
      <asp:Label ID="VVLBMinBalnAmt" runat="server" />
      <asp:Label ID="VVLBMinIntDueDay" runat="server" />
      <asp:Label ID="VTTNPrdID" runat="server" />
      <asp:Label ID="VVLBPrdShrtDesc" runat="server" />
      <asp:Label ID="VCBOPrdType" runat="server" />
      <asp:Label ID="VVLBPrdName" runat="server" />
      <asp:Label ID="VCBOPrdCatgry" runat="server" />
      <asp:Label ID="VVLBMonthBalnDays" runat="server" />
      <asp:Label ID="LTXTGN_ProductNature" runat="server" />
      <asp:Label ID="LTXTGN_IntRelatedDet" runat="server" />
      <asp:Label ID="LTXTGN_MonBalTypeDet" runat="server" />
      <asp:Label ID="LTXTGN_MatDepDet" runat="server" />
      <div id="divDet" runat="server"></div>
      <div id="divKeyF" runat="server"></div>
      <asp:Xml ID="Xml1" runat="server" />
      <asp:Xml ID="Xml2" runat="server" />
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
      <input type="hidden" id="HDNInterPrdId" runat="server" />
      <input type="hidden" id="HDNintparam" runat="server" />
      <input type="hidden" id="HDN_HDU_PK_ID" runat="server" />
      <input type="button" id="btnGHUHidden" runat="server" value="GHUHidden" style="display:none" />
      <input type="hidden" id="HDNCommon" runat="server" />
      <input type="hidden" id="HdnDynTlBrChange" runat="server" />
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
      <input type="button" id="btnHidden" runat="server" value="Hidden" style="display:none" />
      <input type="button" id="btnChildMnu" runat="server" value="ChildMnu" style="display:none" />
    </div>
  </form>
  <script>document.addEventListener("DOMContentLoaded", function () { objTB.Build(document.getElementById("HdnScrType") ? document.getElementById("HdnScrType").value : ""); });</script>
</body>
</html>
