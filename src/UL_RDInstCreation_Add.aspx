<%@ Page Inherits="WELNONO.UL_RDInstCreation_Add" AutoEventWireup="false" %>
<%@ Register TagPrefix="tt" Namespace="TTtext.FRW" Assembly="Stubs" %>
<%@ Register TagPrefix="td" Namespace="TTDateWeb.TTControl" Assembly="Stubs" %>
<%@ Register TagPrefix="wel" Namespace="WELNONO" Assembly="WELNONO" %>
<!DOCTYPE html>
<html>
<head>
  <title>UL_RDInstCreation_Add</title>
  <script src="/Scripts/jquery.js"></script>
  <script src="/Scripts/WELNONO.js"></script>
  <script src="/Scripts/Grid.js"></script>
  <script src="/Scripts/InstCreation.js"></script>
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
      <tr><td></td><td><asp:TextBox ID="DTXTAcctID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTAcctID" runat="server" /></td><td><tt:TTtext ID="TXTAcctID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTAltID" runat="server" /></td><td><tt:TTtext ID="TXTAltID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCBOAccType" runat="server" /></td><td><asp:DropDownList ID="CBOAccType" runat="server" /></td></tr>
      <tr><td></td><td><asp:TextBox ID="DTXTAcctBrID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTAcctBrID" runat="server" /></td><td><tt:TTtext ID="TXTAcctBrID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTCusID" runat="server" /></td><td><tt:TTtext ID="TXTCusID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LLBLApplntLName" runat="server" /></td><td><asp:TextBox ID="LBLApplntLName" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCHKAcctLvlAddr" runat="server" /></td><td><asp:CheckBox ID="CHKAcctLvlAddr" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCBOSplAcctType" runat="server" /></td><td><asp:DropDownList ID="CBOSplAcctType" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTNNoofAllowPersn" runat="server" /></td><td><tt:TTtext ID="TTNNoofAllowPersn" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LMULRemarks" runat="server" /></td><td><asp:TextBox ID="MULRemarks" runat="server" TextMode="MultiLine" Rows="3" /></td></tr>
      <tr><td><asp:Label ID="LTTDDepDt_TEXT" runat="server" /></td><td><td:TTDateWeb ID="TTDDepDt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTDDepEffDt_TEXT" runat="server" /></td><td><td:TTDateWeb ID="TTDDepEffDt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCBOAcctCyID" runat="server" /></td><td><asp:DropDownList ID="CBOAcctCyID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTNInstallAmt" runat="server" /></td><td><tt:TTtext ID="TTNInstallAmt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTNPerdMnth" runat="server" /></td><td><tt:TTtext ID="TTNPerdMnth" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LLBLDepAmt" runat="server" /></td><td><asp:TextBox ID="LBLDepAmt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTDDCNo" runat="server" /></td><td><tt:TTtext ID="TXTDDCNo" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTAreaCd" runat="server" /></td><td><tt:TTtext ID="TXTAreaCd" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCBOPrdSplRateID" runat="server" /></td><td><asp:DropDownList ID="CBOPrdSplRateID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCBOIntDev" runat="server" /></td><td><asp:DropDownList ID="CBOIntDev" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTNIntDevPerc" runat="server" /></td><td><tt:TTtext ID="TTNIntDevPerc" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LLBLMatDt" runat="server" /></td><td><asp:TextBox ID="LBLMatDt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LLBLMatAmt" runat="server" /></td><td><asp:TextBox ID="LBLMatAmt" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTIFSC" runat="server" /></td><td><tt:TTtext ID="TXTIFSC" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTBankName" runat="server" /></td><td><tt:TTtext ID="TXTBankName" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTBrName" runat="server" /></td><td><tt:TTtext ID="TXTBrName" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LLBLDOB_CUS_tCusMst" runat="server" /></td><td><asp:TextBox ID="LBLDOB_CUS_tCusMst" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LLBLPanNo" runat="server" /></td><td><asp:TextBox ID="LBLPanNo" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LLBLMemLName" runat="server" /></td><td><asp:TextBox ID="LBLMemLName" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCHKIfExists" runat="server" /></td><td><asp:CheckBox ID="CHKIfExists" runat="server" /></td></tr>
      <tr><td></td><td><asp:TextBox ID="DTXTGuardBrID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTGuardBrID" runat="server" /></td><td><tt:TTtext ID="TXTGuardBrID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTGuardID_DEP_tAcctGuardLnk" runat="server" /></td><td><tt:TTtext ID="TXTGuardID_DEP_tAcctGuardLnk" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTGuardnReln" runat="server" /></td><td><tt:TTtext ID="TXTGuardnReln" runat="server" /></td></tr>
      <tr><td></td><td><asp:TextBox ID="DTXTNomin_BrID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTNomin_BrID" runat="server" /></td><td><tt:TTtext ID="TXTNomin_BrID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTNominID" runat="server" /></td><td><tt:TTtext ID="TXTNominID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCBOTitle_DEP_tApplntNomneeDetl" runat="server" /></td><td><asp:DropDownList ID="CBOTitle_DEP_tApplntNomneeDetl" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTInitial_DEP_tApplntNomneeDetl" runat="server" /></td><td><tt:TTtext ID="TXTInitial_DEP_tApplntNomneeDetl" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTApplnLName" runat="server" /></td><td><tt:TTtext ID="TXTApplnLName" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCHKIsMinor" runat="server" /></td><td><asp:CheckBox ID="CHKIsMinor" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTTDDOB_DEP_tApplntNomneeDetl_TEXT" runat="server" /></td><td><td:TTDateWeb ID="TTDDOB_DEP_tApplntNomneeDetl" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTNominReln" runat="server" /></td><td><tt:TTtext ID="TXTNominReln" runat="server" /></td></tr>
      <tr><td></td><td><asp:TextBox ID="DTXTGuardBr_ID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTGuardBr_ID" runat="server" /></td><td><tt:TTtext ID="TXTGuardBr_ID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTGuardID_DEP_tNominGuardnLnk" runat="server" /></td><td><tt:TTtext ID="TXTGuardID_DEP_tNominGuardnLnk" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LTXTRelnID" runat="server" /></td><td><tt:TTtext ID="TXTRelnID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LCKLChargeID" runat="server" /></td><td><asp:CheckBoxList ID="CKLChargeID" runat="server" /></td></tr>
      <tr><td><asp:Label ID="LIMGAppSign" runat="server" /></td><td><input type="button" id="IMGAppSign" runat="server" value="AppSign" /></td></tr>
      <tr><td></td><td><input type="button" id="TTFTXTAcctBrID" runat="server" value="..." /></td></tr>
      <tr><td></td><td><input type="button" id="TTFTXTAcctID" runat="server" value="..." /></td></tr>
      <tr><td></td><td><input type="button" id="TTFTXTAltID" runat="server" value="..." /></td></tr>
      <tr><td></td><td><input type="button" id="TTFTXTBrID" runat="server" value="..." /></td></tr>
      <tr><td></td><td><input type="button" id="TTFTXTCusID" runat="server" value="..." /></td></tr>
      <tr><td></td><td><input type="button" id="TTFTXTDDCNo" runat="server" value="..." /></td></tr>
      <tr><td></td><td><input type="button" id="TTFTXTGuardBr_ID" runat="server" value="..." /></td></tr>
      <tr><td></td><td><input type="button" id="TTFTXTGuardBrID" runat="server" value="..." /></td></tr>
      <tr><td></td><td><input type="button" id="TTFTXTGuardID_DEP_tAcctGuardLnk" runat="server" value="..." /></td></tr>
      <tr><td></td><td><input type="button" id="TTFTXTGuardID_DEP_tNominGuardnLnk" runat="server" value="..." /></td></tr>
      <tr><td></td><td><input type="button" id="TTFTXTGuardnReln" runat="server" value="..." /></td></tr>
      <tr><td></td><td><input type="button" id="TTFTXTNomin_BrID" runat="server" value="..." /></td></tr>
      <tr><td></td><td><input type="button" id="TTFTXTNominID" runat="server" value="..." /></td></tr>
      <tr><td></td><td><input type="button" id="TTFTXTNominReln" runat="server" value="..." /></td></tr>
      <tr><td></td><td><input type="button" id="TTFTXTRelnID" runat="server" value="..." /></td></tr>
      <tr><td><asp:Label ID="LADDApplnAddr" runat="server" /></td><td><input type="button" id="ADDApplnAddr" runat="server" value="ApplnAddr" /></td></tr>
      <tr><td><asp:Label ID="LADDNomAddrs" runat="server" /></td><td><input type="button" id="ADDNomAddrs" runat="server" value="NomAddrs" /></td></tr>
      <tr><td></td><td><input type="button" id="btnAddToGRDNominDtls" runat="server" value="AddToGRDNominDtls" /></td></tr>
      <tr><td></td><td><wel:Grid ID="GRDNominDtls" runat="server" Columns="Nomin_BrID=TXTNomin_BrID;NominID=TXTNominID;Title_DEP_tApplntNomneeDetl=CBOTitle_DEP_tApplntNomneeDetl;Initial_DEP_tApplntNomneeDetl=TXTInitial_DEP_tApplntNomneeDetl;ApplnLName=TXTApplnLName;IsMinor=CHKIsMinor;DOB_DEP_tApplntNomneeDetl=TTDDOB_DEP_tApplntNomneeDetl;NominReln=TXTNominReln;GuardBr_ID=TXTGuardBr_ID;GuardID_DEP_tNominGuardnLnk=TXTGuardID_DEP_tNominGuardnLnk;RelnID=TXTRelnID" /></td></tr>
      <tr><td><asp:Label ID="LBTNintparam" runat="server" /></td><td><input type="button" id="BTNintparam" runat="server" value="intparam" /></td></tr>
      <tr><td><asp:Label ID="LBTNMaturityAmt" runat="server" /></td><td><input type="button" id="BTNMaturityAmt" runat="server" value="MaturityAmt" /></td></tr>
      <tr><td><asp:Label ID="LBTNRateofInt" runat="server" /></td><td><input type="button" id="BTNRateofInt" runat="server" value="RateofInt" /> <span id="ROIShown"></span></td></tr>
    </table>
    <div class="other">
      <asp:Label ID="VADDApplnAddr" runat="server" />
      <asp:Label ID="VADDNomAddrs" runat="server" />
      <asp:Label ID="VBTNMaturityAmt" runat="server" />
      <asp:Label ID="VCBOAcctCyID" runat="server" />
      <asp:Label ID="VCBOAccType" runat="server" />
      <asp:Label ID="VGRDNominDtls" runat="server" />
      <asp:Label ID="VHDNApplicantAdd" runat="server" />
      <asp:Label ID="VHDNNomAddr" runat="server" />
      <asp:Label ID="VLBLApplntLName" runat="server" />
      <asp:Label ID="VLBLDepAmt" runat="server" />
      <asp:Label ID="VLBLMatAmt" runat="server" />
      <asp:Label ID="VLBLMatDt" runat="server" />
      <asp:Label ID="VLBLMemLName" runat="server" />
      <asp:Label ID="VLBLPrdID" runat="server" />
      <asp:Label ID="VTTDDepDt_TEXT" runat="server" />
      <asp:Label ID="VTTDDepEffDt_TEXT" runat="server" />
      <asp:Label ID="VTTDDOB_DEP_tApplntNomneeDetl_TEXT" runat="server" />
      <asp:Xml ID="Xml1" runat="server" />
      <asp:Xml ID="Xml2" runat="server" />
      <asp:Label ID="msgvalue" runat="server" />
      <asp:Label ID="sbProcess" runat="server" />
      <asp:Label ID="VTTNInstallAmt" runat="server" />
      <asp:Label ID="VTTNPerdMnth" runat="server" />
      <asp:Label ID="VTXTAcctBrID" runat="server" />
      <asp:Label ID="VTXTAcctID" runat="server" />
      <asp:Label ID="VTXTApplnLName" runat="server" />
      <asp:Label ID="VTXTCusID" runat="server" />
      <asp:Label ID="VTXTDDCNo" runat="server" />
      <asp:Label ID="VTXTGuardBr_ID" runat="server" />
      <asp:Label ID="VTXTGuardBrID" runat="server" />
      <asp:Label ID="VTXTGuardID_DEP_tAcctGuardLnk" runat="server" />
      <asp:Label ID="VTXTGuardID_DEP_tNominGuardnLnk" runat="server" />
      <asp:Label ID="VTXTGuardnReln" runat="server" />
      <asp:Label ID="VTXTNomin_BrID" runat="server" />
      <asp:Label ID="VTXTNominID" runat="server" />
      <asp:Label ID="VTXTNominReln" runat="server" />
      <asp:Label ID="VTXTRelnID" runat="server" />
      <asp:Label ID="LTXTGN_MinorApplicantDetails" runat="server" />
      <asp:Label ID="LTXTGN_NomineeDetails" runat="server" />
      <asp:Label ID="LTXTGN_NomineeGuardianDetails" runat="server" />
      <asp:Label ID="LTXTGN_DepositDetails" runat="server" />
      <asp:Label ID="LTXTGN_SpecialrateInstructions" runat="server" />
      <asp:Label ID="LTXTGN_InterestRateDetails" runat="server" />
      <asp:Label ID="LTXTGN_MaturityDetails" runat="server" />
      <div id="divDet" runat="server"></div>
      <div id="divKeyF" runat="server"></div>
      <asp:Label ID="VTXTAreaCd" runat="server" />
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
      <input type="hidden" id="HDNBusnsDate" runat="server" />
      <input type="hidden" id="HDNROI" runat="server" />
      <input type="hidden" id="HDNScreenmain" runat="server" />
      <input type="hidden" id="HDNScreenMenuID" runat="server" />
      <input type="hidden" id="HDNOprtnBranch" runat="server" />
      <input type="hidden" id="HDNHDNAddr" runat="server" />
      <input type="hidden" id="HDNHdnNom" runat="server" />
      <input type="hidden" id="HDNMnuID" runat="server" />
      <input type="hidden" id="HDNScrMVal" runat="server" />
      <input type="hidden" id="HDNMatReq" runat="server" />
      <input type="hidden" id="HDNIsDDCNo" runat="server" />
      <input type="hidden" id="HDNNomAddr" runat="server" />
      <input type="hidden" id="HDN_HDU_PK_ID" runat="server" />
      <input type="hidden" id="HDN_URL" runat="server" />
      <input type="hidden" id="HdnDynTlBrChange" runat="server" />
      <input type="hidden" id="HDNDisableAll" runat="server" />
      <input type="hidden" id="HDNHDNCharge" runat="server" />
      <input type="button" id="btnChildMnu" runat="server" value="ChildMnu" style="display:none" />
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
      <input type="hidden" id="hdnGrdRecStatus" runat="server" />
      <input type="button" id="btnHidden" runat="server" value="Hidden" style="display:none" />
    </div>
  </form>
  <script>document.addEventListener("DOMContentLoaded", function () { document.getElementById("ROIShown").textContent = document.getElementById("HDNROI").value; });</script>
  <script>document.addEventListener("DOMContentLoaded", function () { objTB.Build(document.getElementById("HdnScrType") ? document.getElementById("HdnScrType").value : ""); });</script>
</body>
</html>
