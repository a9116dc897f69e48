<%@ Page Inherits="WELNONO.UL_RDInstCreation_View" AutoEventWireup="false" %>
<%@ Register TagPrefix="tt" Namespace="TTtext.FRW" Assembly="Stubs" %>
<%@ Register TagPrefix="td" Namespace="TTDateWeb.TTControl" Assembly="Stubs" %>
<%@ Register TagPrefix="wel" Namespace="WELNONO" Assembly="WELNONO" %>
<!DOCTYPE html>
<html>
<head>
  <title>UL_RDInstCreation_View</title>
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
      <tr><td></td><td><asp:TextBox ID="DTXTBrID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTBrID" runat="server" /></td><td><tt:TTtext ID="TXTBrID" runat="server" /></td></tr>
      <tr><td></td><td><asp:TextBox ID="DLBLPrdID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LLBLPrdID" runat="server" /></td><td><asp:TextBox ID="LBLPrdID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTAcctID" runat="server" /></td><td><tt:TTtext ID="TXTAcctID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBAltID" runat="server" /></td><td><asp:TextBox ID="VLBAltID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCBOAccType" runat="server" /></td><td><asp:DropDownList ID="CBOAccType" runat="server" /></td></tr>
      <tr><td></td><td><asp:TextBox ID="DVLBAcctBrID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBAcctBrID" runat="server" /></td><td><asp:TextBox ID="VLBAcctBrID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBCusID" runat="server" /></td><td><asp:TextBox ID="VLBCusID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBApplntLName" runat="server" /></td><td><asp:TextBox ID="VLBApplntLName" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCHKAcctLvlAddr" runat="server" /></td><td><asp:CheckBox ID="CHKAcctLvlAddr" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBSplAcctType" runat="server" /></td><td><asp:TextBox ID="VLBSplAcctType" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LMULRemarks" runat="server" /></td><td><asp:TextBox ID="MULRemarks" runat="server" TextMode="MultiLine" Rows="3" /></td></tr>
      <tr><td><asp:Label ID="LVLBNoofAllowPersn" runat="server" /></td><td><asp:TextBox ID="VLBNoofAllowPersn" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBDepDt" runat="server" /></td><td><asp:TextBox ID="VLBDepDt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBDepEffDt" runat="server" /></td><td><asp:TextBox ID="VLBDepEffDt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBAcctCyID" runat="server" /></td><td><asp:TextBox ID="VLBAcctCyID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBInstallAmt" runat="server" /></td><td><asp:TextBox ID="VLBInstallAmt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBPerdMnth" runat="server" /></td><td><asp:TextBox ID="VLBPerdMnth" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBDepAmt" runat="server" /></td><td><asp:TextBox ID="VLBDepAmt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBDDCNo" runat="server" /></td><td><asp:TextBox ID="VLBDDCNo" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBAreaCd" runat="server" /></td><td><asp:TextBox ID="VLBAreaCd" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCBOPrdSplRateID" runat="server" /></td><td><asp:DropDownList ID="CBOPrdSplRateID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCBOIntDev" runat="server" /></td><td><asp:DropDownList ID="CBOIntDev" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBIntDevPerc" runat="server" /></td><td><asp:TextBox ID="VLBIntDevPerc" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBMatDt" runat="server" /></td><td><asp:TextBox ID="VLBMatDt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBMatAmt" runat="server" /></td><td><asp:TextBox ID="VLBMatAmt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBDOB_CUS_tCusMst" runat="server" /></td><td><asp:TextBox ID="VLBDOB_CUS_tCusMst" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBPanNo" runat="server" /></td><td><asp:TextBox ID="VLBPanNo" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBMemLName" runat="server" /></td><td><asp:TextBox ID="VLBMemLName" runat="server" /></td></tr>
      <tr><td></td><td><wel:Grid ID="GRDNominDtls" runat="server" Columns="Nomin_BrID;NominID;Title_DEP_tApplntNomneeDetl;Initial_DEP_tApplntNomneeDetl;ApplnLName;IsMinor;DOB_DEP_tApplntNomneeDetl;NominReln;GuardBr_ID;GuardID_DEP_tNominGuardnLnk;RelnID" /></td></tr>
      <tr><td></td><td><asp:TextBox ID="DVLBGuardBrID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBGuardBrID" runat="server" /></td><td><asp:TextBox ID="VLBGuardBrID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBGuardID_DEP_tAcctGuardLnk" runat="server" /></td><td><asp:TextBox ID="VLBGuardID_DEP_tAcctGuardLnk" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBGuardnReln" runat="server" /></td><td><asp:TextBox ID="VLBGuardnReln" runat="server" /></td></tr>
      <tr><td></td><td><asp:TextBox ID="DVLBNomin_BrID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBNomin_BrID" runat="server" /></td><td><asp:TextBox ID="VLBNomin_BrID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBNominID" runat="server" /></td><td><asp:TextBox ID="VLBNominID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBTitle_DEP_tApplntNomneeDetl" runat="server" /></td><td><asp:TextBox ID="VLBTitle_DEP_tApplntNomneeDetl" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBInitial_DEP_tApplntNomneeDetl" runat="server" /></td><td><asp:TextBox ID="VLBInitial_DEP_tApplntNomneeDetl" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBApplnLName" runat="server" /></td><td><asp:TextBox ID="VLBApplnLName" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCHKIsMinor" runat="server" /></td><td><asp:CheckBox ID="CHKIsMinor" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBDOB_DEP_tApplntNomneeDetl" runat="server" /></td><td><asp:TextBox ID="VLBDOB_DEP_tApplntNomneeDetl" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBNominReln" runat="server" /></td><td><asp:TextBox ID="VLBNominReln" runat="server" /></td></tr>
      <tr><td></td><td><asp:TextBox ID="DVLBGuardBr_ID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBGuardBr_ID" runat="server" /></td><td><asp:TextBox ID="VLBGuardBr_ID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBGuardID_DEP_tNominGuardnLnk" runat="server" /></td><td><asp:TextBox ID="VLBGuardID_DEP_tNominGuardnLnk" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LVLBRelnID" runat="server" /></td><td><asp:TextBox ID="VLBRelnID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCKLChargeID" runat="server" /></td><td><asp:CheckBoxList ID="CKLChargeID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LIMGAppSign" runat="server" /></td><td><input type="button" id="IMGAppSign" runat="server" value="AppSign" /></td></tr>
      <tr><td></td><td><input type="button" id="TTFTXTAcctID" runat="server" value="..." /></td></tr>
      <tr><td></td><td><input type="button" id="TTFTXTBrID" runat="server" value="..." /></td></tr>
      <tr><td><asp:Label ID="LADDApplnAddr" runat="server" /></td><td><input type="button" id="ADDApplnAddr" runat="server" value="ApplnAddr" /></td></tr>
      <tr><td><asp:Label ID="LADDNomAddrs" runat="server" /></td><td><input type="button" id="ADDNomAddrs" runat="server" value="NomAddrs" /></td></tr>
      <tr><td></td><td><input type="button" id="btnAddToGRDNominDtls" runat="server" value="AddToGRDNominDtls" /></td></tr>
      <tr><td><asp:Label ID="LBTNintparam" runat="server" /></td><td><input type="button" id="BTNintparam" runat="server" value="intparam" /></td></tr>
      <tr><td><asp:Label ID="LBTNRateofInt" runat="server" /></td><td><input type="button" id="BTNRateofInt" runat="server" value="RateofInt" /> <span id="ROIShown"></span></td></tr>
    </table>
    <div class="other">
      <asp:Label ID="VADDApplnAddr" runat="server" />
      <asp:Label ID="VADDNomAddrs" runat="server" />
      <asp:Label ID="VCBOAccType" runat="server" />
      <asp:Label ID="VGRDNominDtls" runat="server" />
      <asp:Label ID="VIMGAppSign" runat="server" />
      <asp:Xml ID="Xml1" runat="server" />
      <asp:Xml ID="Xml2" runat="server" />
      <asp:Label ID="msgvalue" runat="server" />
      <asp:Label ID="sbProcess" runat="server" />
      <asp:Label ID="VLBLPrdID" runat="server" />
      <asp:Label ID="VTXTAcctID" runat="server" />
      <asp:Label ID="VTXTBrID" runat="server" />
      <asp:Label ID="VVLBAcctBrID" runat="server" />
      <asp:Label ID="VVLBAcctCyID" runat="server" />
      <asp:Label ID="VVLBApplnLName" runat="server" />
      <asp:Label ID="VVLBApplntLName" runat="server" />
      <asp:Label ID="VVLBCusID" runat="server" />
      <asp:Label ID="VVLBDepAmt" runat="server" />
      <asp:Label ID="VVLBDepDt" runat="server" />
      <asp:Label ID="VVLBDepEffDt" runat="server" />
      <asp:Label ID="VVLBDOB_DEP_tApplntNomneeDetl" runat="server" />
      <asp:Label ID="VVLBGuardBr_ID" runat="server" />
      <asp:Label ID="VVLBGuardBrID" runat="server" />
      <asp:Label ID="VVLBGuardID_DEP_tAcctGuardLnk" runat="server" />
      <asp:Label ID="VVLBGuardID_DEP_tNominGuardnLnk" runat="server" />
      <asp:Label ID="VVLBGuardnReln" runat="server" />
      <asp:Label ID="VVLBMatAmt" runat="server" />
      <asp:Label ID="VVLBMatDt" runat="server" />
      <asp:Label ID="VVLBNomin_BrID" runat="server" />
      <asp:Label ID="VVLBNominID" runat="server" />
      <asp:Label ID="VVLBPerdMnth" runat="server" />
      <asp:Label ID="VVLBRelnID" runat="server" />
      <asp:Label ID="LTXTGN_MinorApplicantDetails" runat="server" />
      <asp:Label ID="LTXTGN_NomineeDetails" runat="server" />
      <asp:Label ID="LTXTGN_NomineeGuardianDetails" runat="server" />
      <asp:Label ID="LTXTGN_DepositDetails" runat="server" />
      <asp:Label ID="LTXTGN_SpecialrateInstructions" runat="server" />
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
      <input type="hidden" id="HDNApplicantAdd" runat="server" />
      <input type="hidden" id="HDNparam" runat="server" />
      <input type="hidden" id="HDNROI" runat="server" />
      <input type="hidden" id="HDNOprtnBranch" runat="server" />
      <input type="hidden" id="HDNHDNAddr" runat="server" />
      <input type="hidden" id="HDNHdnNom" runat="server" />
      <input type="hidden" id="HDNMnuID" runat="server" />
      <input type="hidden" id="HDNScrMVal" runat="server" />
      <input type="hidden" id="HDNIfExists" runat="server" />
      <input type="hidden" id="HDNNomAddr" runat="server" />
      <input type="hidden" id="HDN_HDU_PK_ID" runat="server" />
      <input type="hidden" id="HDNHDNCharge" runat="server" />
      <input type="hidden" id="HDNIntroducerAdd" runat="server" />
      <input type="hidden" id="HDNMaturityAmt" runat="server" />
      <input type="button" id="btnChildMnu" runat="server" value="ChildMnu" style="display:none" />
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
      <input type="hidden" id="hdnGrdRecStatus" runat="server" />
      <input type="button" id="btnHidden" runat="server" value="Hidden" style="display:none" />
    </div>
  </form>
  <script>document.addEventListener("DOMContentLoaded", function () { document.getElementById("ROIShown").textContent = document.getElementById("HDNROI").value; });</script>
  <script>document.addEventListener("DOMContentLoaded", function () { objTB.Build(document.getElementById("HdnScrType") ? document.getElementById("HdnScrType").value : ""); });</script>
</body>
</html>
