' Copies values between the DataSet in dsFlds and this page's controls, and resets those controls.
' FnRetriveFromDs reads row 0 of each named table into text boxes, labels, drop-downs, check
' boxes, hidden fields and the nominee grid. It adds a blank row to any empty table first.
' FnClearCtls blanks the non-key controls, FnClearKeyCtls blanks the account ID pair, and
' FnFocusToFirstCtl puts focus on TXTAltID. FnClearParentFrmCtls, FnClearParentFrmKeyCtls and
' FnEnableParentFrmCtls hold only an empty Try block, so calling them has no effect.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Partial Public Class UL_RDInstCreation_Add : Inherits System.Web.UI.Page

#Region "Generic Functions --> User Defined Functions"

  ''' <summary>
  ''' Fills the form one table at a time, reading only row 0 of each table. Declared without an As
  ''' clause, it returns Object and gives back Nothing. Every value passes through FnChkDBNull with
  ''' a type name ("String", "Double" or "Int32"), so DBNull columns from a blank row are converted
  ''' before they reach a control.
  ''' </summary>
  Public Function FnRetriveFromDs()
    Try
      ' The four status spans are filled through FnRtnColValue by key rather than from a DataRow.
      sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
      sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
      sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
      sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")

      Dim drDEP_tDepAcctMst As DataRow
      ' If the table is empty, a fresh row is added so that Rows(0) below cannot fail. The added
      ' row stays in dsFlds, so after this method every table read here holds at least one row.
      If dsFlds.Tables("DEP_tDepAcctMst").Rows.Count <= 0 Then
        drDEP_tDepAcctMst = dsFlds.Tables("DEP_tDepAcctMst").NewRow()
        dsFlds.Tables("DEP_tDepAcctMst").Rows.Add(drDEP_tDepAcctMst)
      End If
      drDEP_tDepAcctMst = dsFlds.Tables("DEP_tDepAcctMst").Rows(0)
      DTXTBrID.Text = FnChkDBNull(drDEP_tDepAcctMst("DBrID"), "String")
      TXTBrID.Text = FnChkDBNull(drDEP_tDepAcctMst("BrID"), "String")
      DLBLPrdID.Text = FnChkDBNull(drDEP_tDepAcctMst("DPrdID"), "String")
      LBLPrdID.Text = FnChkDBNull(drDEP_tDepAcctMst("PrdID"), "String")
      DTXTAcctID.Text = FnChkDBNull(drDEP_tDepAcctMst("DAcctID"), "String")
      TXTAcctID.Text = FnChkDBNull(drDEP_tDepAcctMst("AcctID"), "String")
      TXTAltID.Text = FnChkDBNull(drDEP_tDepAcctMst("AltID"), "String")
      ' ClearSelection must run before selecting, because a DropDownList with two selected items
      ' raises an HttpException when it renders.
      CBOAccType.ClearSelection()
      ' The stored AccType must match an item value. If it does not, FindByValue returns Nothing,
      ' setting Selected raises NullReferenceException, and the Catch rethrows it. The same rule
      ' applies to every FindByValue call in this method.
      CBOAccType.Items.FindByValue(FnChkDBNull(drDEP_tDepAcctMst("AccType"), "String")).Selected = True
      DTXTAcctBrID.Text = FnChkDBNull(drDEP_tDepAcctMst("DAcctBrID"), "String")
      TXTAcctBrID.Text = FnChkDBNull(drDEP_tDepAcctMst("AcctBrID"), "String")
      TXTCusID.Text = FnChkDBNull(drDEP_tDepAcctMst("CusID"), "String")
      LBLApplntLName.Text = FnChkDBNull(drDEP_tDepAcctMst("ApplntLName"), "String")
      ' Here FnSetBlnValue receives the column as a string. FnClearCtls passes it a Boolean False
      ' instead.
      FnSetBlnValue(CHKAcctLvlAddr, FnChkDBNull(drDEP_tDepAcctMst("AcctLvlAddr"), "String"))
      CBOSplAcctType.ClearSelection()
      CBOSplAcctType.Items.FindByValue(FnChkDBNull(drDEP_tDepAcctMst("SplAcctType"), "String")).Selected = True
      TTNNoofAllowPersn.Text = FnChkDBNull(drDEP_tDepAcctMst("NoofAllowPersn"), "Double")
      ' Remarks go through objEncoder.Decode before display. FnClearCtls applies the same Decode
      ' to an empty string.
      MULRemarks.Text = objEncoder.Decode(FnChkDBNull(drDEP_tDepAcctMst("Remarks"), "String"))
      TTDDepDt.Text = FnChkDBNull(drDEP_tDepAcctMst("DepDt"), "String")
      TTDDepEffDt.Text = FnChkDBNull(drDEP_tDepAcctMst("DepEffDt"), "String")
      CBOAcctCyID.ClearSelection()
      CBOAcctCyID.Items.FindByValue(FnChkDBNull(drDEP_tDepAcctMst("AcctCyID"), "String")).Selected = True
      TTNInstallAmt.Text = FnChkDBNull(drDEP_tDepAcctMst("InstallAmt"), "Double")
      TTNPerdMnth.Text = FnChkDBNull(drDEP_tDepAcctMst("PerdMnth"), "Double")
      LBLDepAmt.Text = FnChkDBNull(drDEP_tDepAcctMst("DepAmt"), "String")
      TXTDDCNo.Text = FnChkDBNull(drDEP_tDepAcctMst("DDCNo"), "String")
      TXTAreaCd.Text = FnChkDBNull(drDEP_tDepAcctMst("AreaCd"), "String")
      CBOPrdSplRateID.ClearSelection()
      CBOPrdSplRateID.Items.FindByValue(FnChkDBNull(drDEP_tDepAcctMst("PrdSplRateID"), "String")).Selected = True
      CBOIntDev.ClearSelection()
      CBOIntDev.Items.FindByValue(FnChkDBNull(drDEP_tDepAcctMst("IntDev"), "String")).Selected = True
      TTNIntDevPerc.Text = FnChkDBNull(drDEP_tDepAcctMst("IntDevPerc"), "Double")
      LBLMatDt.Text = FnChkDBNull(drDEP_tDepAcctMst("MatDt"), "String")
      LBLMatAmt.Text = FnChkDBNull(drDEP_tDepAcctMst("MatAmt"), "String")
      TXTIFSC.Text = FnChkDBNull(drDEP_tDepAcctMst("IFSCCode"), "String")
      TXTBankName.Text = FnChkDBNull(drDEP_tDepAcctMst("BankName"), "String")
      TXTBrName.Text = FnChkDBNull(drDEP_tDepAcctMst("BrName"), "String")
      ' Setting the local to Nothing only drops this reference. The row itself remains in dsFlds.
      drDEP_tDepAcctMst = Nothing

      ' The customer row feeds only read-only labels: date of birth, PAN and member name.
      Dim drCUS_tCusMst As DataRow
      If dsFlds.Tables("CUS_tCusMst").Rows.Count <= 0 Then
        drCUS_tCusMst = dsFlds.Tables("CUS_tCusMst").NewRow()
        dsFlds.Tables("CUS_tCusMst").Rows.Add(drCUS_tCusMst)
      End If
      drCUS_tCusMst = dsFlds.Tables("CUS_tCusMst").Rows(0)
      LBLDOB_CUS_tCusMst.Text = FnChkDBNull(drCUS_tCusMst("DOB_CUS_tCusMst"), "String")
      LBLPanNo.Text = FnChkDBNull(drCUS_tCusMst("PanNo"), "String")
      LBLMemLName.Text = FnChkDBNull(drCUS_tCusMst("MemLName"), "String")
      drCUS_tCusMst = Nothing

      ' TBLCONTROL holds no business fields. It carries hidden-field values, the IfExists flag and
      ' the state of the nominee grid across requests.
      Dim drTBLCONTROL As DataRow
      If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
        drTBLCONTROL = dsFlds.Tables("TBLCONTROL").NewRow()
        dsFlds.Tables("TBLCONTROL").Rows.Add(drTBLCONTROL)
      End If
      drTBLCONTROL = dsFlds.Tables("TBLCONTROL").Rows(0)
      HDNApplicantAdd.Value = FnChkDBNull(drTBLCONTROL("ApplnAddr"), "String")
      HDNparam.Value = FnChkDBNull(drTBLCONTROL("param"), "String")
      HDNBusnsDate.Value = FnChkDBNull(drTBLCONTROL("BusnsDate"), "String")
      HDNROI.Value = FnChkDBNull(drTBLCONTROL("ROI"), "String")
      HDNScreenmain.Value = FnChkDBNull(drTBLCONTROL("Screenmain"), "String")
      HDNScreenMenuID.Value = FnChkDBNull(drTBLCONTROL("ScreenMenuID"), "String")
      HDNOprtnBranch.Value = FnChkDBNull(drTBLCONTROL("OprtnBranch"), "String")
      HDNHDNAddr.Value = FnChkDBNull(drTBLCONTROL("HDNAddr"), "String")
      HDNHdnNom.Value = FnChkDBNull(drTBLCONTROL("HdnNom"), "String")
      HDNMnuID.Value = FnChkDBNull(drTBLCONTROL("MnuID"), "String")
      HDNScrMVal.Value = FnChkDBNull(drTBLCONTROL("ScrMVal"), "String")
      HDNMatReq.Value = FnChkDBNull(drTBLCONTROL("MatReq"), "String")
      HDNIsDDCNo.Value = FnChkDBNull(drTBLCONTROL("IsDDCNo"), "String")
      ' The grid is rebuilt from four stored pieces: grid XML, totals XML, deleted rows, and the
      ' record count converted as Int32.
      GRDNominDtls.GetGridXml = FnChkDBNull(drTBLCONTROL("NominDtls_GrdXml"), "String")
      GRDNominDtls.GetTotXml = FnChkDBNull(drTBLCONTROL("NominDtls_TotXml"), "String")
      GRDNominDtls.GetDelRows = FnChkDBNull(drTBLCONTROL("NominDtls_DelRows"), "String")
      GRDNominDtls.GetRecCnt = FnChkDBNull(drTBLCONTROL("NominDtls_GridRecCnt"), "Int32")
      FnSetBlnValue(CHKIfExists, FnChkDBNull(drTBLCONTROL("IfExists"), "String"))
      HDNNomAddr.Value = FnChkDBNull(drTBLCONTROL("NomAddrs"), "String")
      drTBLCONTROL = Nothing

      ' Guardian link for the account. The D-prefixed branch control and the plain one are both
      ' loaded from separate columns.
      Dim drDEP_tAcctGuardLnk As DataRow
      If dsFlds.Tables("DEP_tAcctGuardLnk").Rows.Count <= 0 Then
        drDEP_tAcctGuardLnk = dsFlds.Tables("DEP_tAcctGuardLnk").NewRow()
        dsFlds.Tables("DEP_tAcctGuardLnk").Rows.Add(drDEP_tAcctGuardLnk)
      End If
      drDEP_tAcctGuardLnk = dsFlds.Tables("DEP_tAcctGuardLnk").Rows(0)
      DTXTGuardBrID.Text = FnChkDBNull(drDEP_tAcctGuardLnk("DGuardBrID"), "String")
      TXTGuardBrID.Text = FnChkDBNull(drDEP_tAcctGuardLnk("GuardBrID"), "String")
      TXTGuardID_DEP_tAcctGuardLnk.Text = FnChkDBNull(drDEP_tAcctGuardLnk("GuardID_DEP_tAcctGuardLnk"), "String")
      TXTGuardnReln.Text = FnChkDBNull(drDEP_tAcctGuardLnk("GuardnReln"), "String")
      drDEP_tAcctGuardLnk = Nothing

      ' Only the first nominee row reaches these single-value controls. Further nominees are held
      ' in the grid XML restored above.
      Dim drDEP_tApplntNomneeDetl As DataRow
      If dsFlds.Tables("DEP_tApplntNomneeDetl").Rows.Count <= 0 Then
        drDEP_tApplntNomneeDetl = dsFlds.Tables("DEP_tApplntNomneeDetl").NewRow()
        dsFlds.Tables("DEP_tApplntNomneeDetl").Rows.Add(drDEP_tApplntNomneeDetl)
      End If
      drDEP_tApplntNomneeDetl = dsFlds.Tables("DEP_tApplntNomneeDetl").Rows(0)
      DTXTNomin_BrID.Text = FnChkDBNull(drDEP_tApplntNomneeDetl("DNomin_BrID"), "String")
      TXTNomin_BrID.Text = FnChkDBNull(drDEP_tApplntNomneeDetl("Nomin_BrID"), "String")
      TXTNominID.Text = FnChkDBNull(drDEP_tApplntNomneeDetl("NominID"), "String")
      CBOTitle_DEP_tApplntNomneeDetl.ClearSelection()
      CBOTitle_DEP_tApplntNomneeDetl.Items.FindByValue(FnChkDBNull(drDEP_tApplntNomneeDetl("Title_DEP_tApplntNomneeDetl"), "String")).Selected = True
      TXTInitial_DEP_tApplntNomneeDetl.Text = FnChkDBNull(drDEP_tApplntNomneeDetl("Initial_DEP_tApplntNomneeDetl"), "String")
      TXTApplnLName.Text = FnChkDBNull(drDEP_tApplntNomneeDetl("ApplnLName"), "String")
      FnSetBlnValue(CHKIsMinor, FnChkDBNull(drDEP_tApplntNomneeDetl("IsMinor"), "String"))
      TTDDOB_DEP_tApplntNomneeDetl.Text = FnChkDBNull(drDEP_tApplntNomneeDetl("DOB_DEP_tApplntNomneeDetl"), "String")
      drDEP_tApplntNomneeDetl = Nothing

      Dim drDEP_tAcctNominLnk As DataRow
      If dsFlds.Tables("DEP_tAcctNominLnk").Rows.Count <= 0 Then
        drDEP_tAcctNominLnk = dsFlds.Tables("DEP_tAcctNominLnk").NewRow()
        dsFlds.Tables("DEP_tAcctNominLnk").Rows.Add(drDEP_tAcctNominLnk)
      End If
      drDEP_tAcctNominLnk = dsFlds.Tables("DEP_tAcctNominLnk").Rows(0)
      TXTNominReln.Text = FnChkDBNull(drDEP_tAcctNominLnk("NominReln"), "String")
      drDEP_tAcctNominLnk = Nothing

      Dim drDEP_tNominGuardnLnk As DataRow
      If dsFlds.Tables("DEP_tNominGuardnLnk").Rows.Count <= 0 Then
        drDEP_tNominGuardnLnk = dsFlds.Tables("DEP_tNominGuardnLnk").NewRow()
        dsFlds.Tables("DEP_tNominGuardnLnk").Rows.Add(drDEP_tNominGuardnLnk)
      End If
      drDEP_tNominGuardnLnk = dsFlds.Tables("DEP_tNominGuardnLnk").Rows(0)
      DTXTGuardBr_ID.Text = FnChkDBNull(drDEP_tNominGuardnLnk("DGuardBr_ID"), "String")
      TXTGuardBr_ID.Text = FnChkDBNull(drDEP_tNominGuardnLnk("GuardBr_ID"), "String")
      TXTGuardID_DEP_tNominGuardnLnk.Text = FnChkDBNull(drDEP_tNominGuardnLnk("GuardID_DEP_tNominGuardnLnk"), "String")
      TXTRelnID.Text = FnChkDBNull(drDEP_tNominGuardnLnk("RelnID"), "String")
      drDEP_tNominGuardnLnk = Nothing

      Dim drDep_tAcctCharges As DataRow
      If dsFlds.Tables("Dep_tAcctCharges").Rows.Count <= 0 Then
        drDep_tAcctCharges = dsFlds.Tables("Dep_tAcctCharges").NewRow()
        dsFlds.Tables("Dep_tAcctCharges").Rows.Add(drDep_tAcctCharges)
      End If
      drDep_tAcctCharges = dsFlds.Tables("Dep_tAcctCharges").Rows(0)
      ' Every charge ID comes from the single ChargeID string in row 0. FnSetToChkLst receives the
      ' check list, that string and HDNHDNCharge together.
      FnSetToChkLst(CKLChargeID, FnChkDBNull(drDep_tAcctCharges("ChargeID"), "String"), HDNHDNCharge)
      drDep_tAcctCharges = Nothing

      ' TBLCONTROLDEF supplies the page-level hidden fields, such as the primary key, URL,
      ' toolbar-change flag and the disable-all flag.
      Dim drTBLCONTROLDEF As DataRow
      If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
        drTBLCONTROLDEF = dsFlds.Tables("TBLCONTROLDEF").NewRow()
        dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drTBLCONTROLDEF)
      End If
      drTBLCONTROLDEF = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
      HDN_HDU_PK_ID.Value = FnChkDBNull(drTBLCONTROLDEF("HDU_PK_ID"), "String")
      HDN_URL.Value = FnChkDBNull(drTBLCONTROLDEF("URL"), "String")
      HdnDynTlBrChange.Value = FnChkDBNull(drTBLCONTROLDEF("DynTlBrChange"), "String")
      HDNDisableAll.Value = FnChkDBNull(drTBLCONTROLDEF("DisableAll"), "String")
      drTBLCONTROLDEF = Nothing

      ' TBLOMTASK is only guaranteed a row here, with no controls set from it. FnGetOMTaskGroup
      ' then receives the whole DataSet, including that row.
      Dim drTBLOMTASK As DataRow
      If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
        drTBLOMTASK = dsFlds.Tables("TBLOMTASK").NewRow()
        dsFlds.Tables("TBLOMTASK").Rows.Add(drTBLOMTASK)
      End If
      FnGetOMTaskGroup(dsFlds)
    Catch ex As Exception
      ' A bare Throw rethrows with the original stack trace intact, unlike Throw ex. Each method
      ' in this file uses the same pattern.
      Throw
    End Try
  End Function

  Public Function FnClearParentFrmCtls()
    Try
    Catch ex As Exception
      Throw
    End Try
  End Function

  ''' <summary>
  ''' Blanks editable and display controls but leaves several things alone: the account ID pair, all
  ''' branch ID pairs, product ID, deposit dates, currency, business date, operating branch,
  ''' HDNHDNAddr and the status spans. It works on controls only and never touches dsFlds.
  ''' </summary>
  Public Function FnClearCtls()
    Try
      TXTAltID.Text = ""
      CBOAccType.ClearSelection()
      TXTCusID.Text = ""
      LBLApplntLName.Text = ""
      LBLDOB_CUS_tCusMst.Text = ""
      ' The Boolean overload path of FnSetBlnValue, compared with the string values passed in
      ' FnRetriveFromDs.
      FnSetBlnValue(CHKAcctLvlAddr, False)
      LBLPanNo.Text = ""
      CBOSplAcctType.ClearSelection()
      TTNNoofAllowPersn.Text = ""
      MULRemarks.Text = objEncoder.Decode("")
      HDNApplicantAdd.Value = ""
      HDNNomAddr.Value = ""
      ' Cleared together with CKLChargeID below, so the hidden charge list and the check list stay
      ' consistent.
      HDNHDNCharge.Value = ""
      HDNparam.Value = ""
      HDNROI.Value = ""
      HDNScreenmain.Value = ""
      HDNScreenMenuID.Value = ""
      HDNHdnNom.Value = ""
      HDNMnuID.Value = ""
      HDNScrMVal.Value = ""
      HDNMatReq.Value = ""
      HDNIsDDCNo.Value = ""
      TXTGuardID_DEP_tAcctGuardLnk.Text = ""
      LBLMemLName.Text = ""
      TXTGuardnReln.Text = ""
      ' The nominee grid is reset through its own ClearGrid rather than by assigning empty XML to
      ' its Get properties.
      GRDNominDtls.ClearGrid()
      FnSetBlnValue(CHKIfExists, False)
      TXTNominID.Text = ""
      CBOTitle_DEP_tApplntNomneeDetl.ClearSelection()
      TXTInitial_DEP_tApplntNomneeDetl.Text = ""
      TXTApplnLName.Text = ""
      TXTNominReln.Text = ""
      FnSetBlnValue(CHKIsMinor, False)
      TTDDOB_DEP_tApplntNomneeDetl.Text = ""
      TXTGuardID_DEP_tNominGuardnLnk.Text = ""
      TXTRelnID.Text = ""
      TTNInstallAmt.Text = ""
      TTNPerdMnth.Text = ""
      LBLDepAmt.Text = ""
      TXTDDCNo.Text = ""
      TXTAreaCd.Text = ""
      TXTIFSC.Text = ""
      TXTBankName.Text = ""
      TXTBrName.Text = ""
      CBOPrdSplRateID.ClearSelection()
      ' On a CheckBoxList, ClearSelection unchecks every item, leaving no charge selected.
      CKLChargeID.ClearSelection()
      CBOIntDev.ClearSelection()
      TTNIntDevPerc.Text = ""
      LBLMatDt.Text = ""
      LBLMatAmt.Text = ""
      HDN_HDU_PK_ID.Value = ""
      HDN_URL.Value = ""
      HdnDynTlBrChange.Value = ""
      HDNDisableAll.Value = ""
    Catch ex As Exception
      Throw
    End Try
  End Function

  Public Function FnClearParentFrmKeyCtls()
    Try
    Catch ex As Exception
      Throw
    End Try
  End Function

  ''' <summary>
  ''' Clears only the displayed and plain account ID. FnClearCtls covers everything else, so a full
  ''' reset needs both calls.
  ''' </summary>
  Public Function FnClearKeyCtls()
    Try
      DTXTAcctID.Text = ""
      TXTAcctID.Text = ""
    Catch ex As Exception
      Throw
    End Try
  End Function

  ''' <summary>
  ''' Both branches behave the same: focus goes to TXTAltID only when it is enabled, and otherwise
  ''' nothing receives focus. SetFocus here takes the control ID as a string.
  ''' </summary>
  Public Function FnFocusToFirstCtl()
    Try
      If IsChildPage Then
        If TXTAltID.Enabled Then
          SetFocus("TXTAltID")
        End If
      Else
        If TXTAltID.Enabled Then
          SetFocus("TXTAltID")
        End If
      End If
    Catch ex As Exception
      Throw
    End Try
  End Function

  Public Function FnEnableParentFrmCtls(ByVal Enabled As Boolean)
    Try
    Catch ex As Exception
      Throw
    End Try
  End Function

#End Region

End Class
