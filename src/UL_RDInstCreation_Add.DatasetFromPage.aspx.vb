' Copies what the user entered on the recurring-deposit creation page into the shared dataset
' dsFlds, one table at a time. Each table gets the same treatment: if it has no rows, a blank row
' is added, and then row 0 is overwritten from the matching controls. Account data, customer data,
' guardian and nominee links, charges and hidden page state each go to their own table. The
' finished dataset is then passed to ProcClearOMTaskDS. dsFlds must already hold every named table
' before this runs, because a missing name gives Nothing and the first row access fails.
Imports System.Data
Imports DAL_DEPOSITS
Imports TTDataAccess
Imports System.Web
Partial Public Class UL_RDInstCreation_Add
    Inherits System.Web.UI.Page

#Region "Functions"

#Region "FnMapDS"

    ''' <summary>
    ''' Has no return value and works only by mutating dsFlds, so callers should read the tables
    ''' afterwards rather than the result.
    ''' </summary>
    Function FnAssignToDataset()
        Try
            ' An empty table would make Rows(0) throw, so one new row is added first; for example,
            ' zero rows becomes one blank row, which is then filled.
            If dsFlds.Tables("DEP_tDepAcctMst").Rows.Count <= 0 Then
                Dim drNew As DataRow
                drNew = dsFlds.Tables("DEP_tDepAcctMst").NewRow()
                dsFlds.Tables("DEP_tDepAcctMst").Rows.Add(drNew)
            End If
            ' Only the first row is written. If a table already holds three rows, row 0 is
            ' overwritten and rows 1 and 2 are left as they were.
            With dsFlds.Tables("DEP_tDepAcctMst").Rows(0)
                .Item("DBrID") = DTXTBrID.Text.ToString
                .Item("BrID") = TXTBrID.Text.ToString
                .Item("DPrdID") = DLBLPrdID.Text.ToString
                .Item("PrdID") = LBLPrdID.Text.ToString
                .Item("DAcctID") = DTXTAcctID.Text.ToString
                .Item("AcctID") = TXTAcctID.Text.ToString
                .Item("AltID") = TXTAltID.Text.ToString
                ' SelectedItem is Nothing when a list has no selection, so every combo read in
                ' this method needs a selected item or it raises NullReferenceException.
                .Item("AccType") = CBOAccType.SelectedItem.Value.ToString
                .Item("DAcctBrID") = DTXTAcctBrID.Text.ToString
                .Item("AcctBrID") = TXTAcctBrID.Text.ToString
                .Item("CusID") = TXTCusID.Text.ToString
                .Item("ApplntLName") = LBLApplntLName.Text.ToString
                ' Checkbox state goes through FnRtnBlnValue instead of being stored directly, and
                ' CHKIfExists and CHKIsMinor are handled the same way.
                .Item("AcctLvlAddr") = FnRtnBlnValue(CHKAcctLvlAddr)
                .Item("SplAcctType") = CBOSplAcctType.SelectedItem.Value.ToString
                ' Numeric editors supply NumericValue rather than Text, unlike the text boxes
                ' around them.
                .Item("NoofAllowPersn") = TTNNoofAllowPersn.NumericValue
                ' Remarks is the only free-text field run through objEncoder.Encode before it is
                ' stored.
                .Item("Remarks") = objEncoder.Encode(MULRemarks.Text.ToString)
                .Item("DepDt") = TTDDepDt.Text.ToString
                .Item("DepEffDt") = TTDDepEffDt.Text.ToString
                .Item("AcctCyID") = CBOAcctCyID.SelectedItem.Value.ToString
                .Item("InstallAmt") = TTNInstallAmt.NumericValue
                .Item("PerdMnth") = TTNPerdMnth.NumericValue
                ' Deposit amount, maturity date and maturity amount come from labels, so they hold
                ' whatever the page last displayed and are not recomputed here.
                .Item("DepAmt") = LBLDepAmt.Text.ToString
                .Item("DDCNo") = TXTDDCNo.Text.ToString
                .Item("AreaCd") = TXTAreaCd.Text.ToString
                .Item("PrdSplRateID") = CBOPrdSplRateID.SelectedItem.Value.ToString
                .Item("IntDev") = CBOIntDev.SelectedItem.Value.ToString
                .Item("IntDevPerc") = TTNIntDevPerc.NumericValue
                .Item("MatDt") = LBLMatDt.Text.ToString
                .Item("MatAmt") = LBLMatAmt.Text.ToString
                .Item("IFSCCode") = TXTIFSC.Text.ToString
                .Item("BankName") = TXTBankName.Text.ToString
                .Item("BrName") = TXTBrName.Text.ToString
            End With
            If dsFlds.Tables("CUS_tCusMst").Rows.Count <= 0 Then
                Dim drNew As DataRow
                drNew = dsFlds.Tables("CUS_tCusMst").NewRow()
                dsFlds.Tables("CUS_tCusMst").Rows.Add(drNew)
            End If
            ' Customer fields are also read from labels, which copies the displayed customer
            ' details back into the dataset.
            With dsFlds.Tables("CUS_tCusMst").Rows(0)
                .Item("DOB_CUS_tCusMst") = LBLDOB_CUS_tCusMst.Text.ToString
                .Item("PanNo") = LBLPanNo.Text.ToString
                .Item("MemLName") = LBLMemLName.Text.ToString
            End With
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                Dim drNew As DataRow
                drNew = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(drNew)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                ' The TBLCONTROL columns carry hidden-field values, so page state survives into
                ' the dataset as strings.
                .Item("ApplnAddr") = HDNApplicantAdd.Value.ToString
                .Item("param") = HDNparam.Value.ToString
                .Item("BusnsDate") = HDNBusnsDate.Value.ToString
                .Item("ROI") = HDNROI.Value.ToString
                .Item("Screenmain") = HDNScreenmain.Value.ToString
                .Item("ScreenMenuID") = HDNScreenMenuID.Value.ToString
                .Item("OprtnBranch") = HDNOprtnBranch.Value.ToString
                .Item("HDNAddr") = HDNHDNAddr.Value.ToString
                .Item("HdnNom") = HDNHdnNom.Value.ToString
                .Item("MnuID") = HDNMnuID.Value.ToString
                .Item("ScrMVal") = HDNScrMVal.Value.ToString
                .Item("MatReq") = HDNMatReq.Value.ToString
                .Item("IsDDCNo") = HDNIsDDCNo.Value.ToString
                ' The nominee grid's state is saved as four values from GRDNominDtls, which sit
                ' beside the hidden fields instead of in the nominee tables.
                .Item("NominDtls_GrdXml") = GRDNominDtls.GetGridXml
                .Item("NominDtls_TotXml") = GRDNominDtls.GetTotXml
                .Item("NominDtls_DelRows") = GRDNominDtls.GetDelRows
                .Item("NominDtls_GridRecCnt") = GRDNominDtls.GetRecCnt
                .Item("IfExists") = FnRtnBlnValue(CHKIfExists)
                .Item("NomAddrs") = HDNNomAddr.Value.ToString
            End With
            If dsFlds.Tables("DEP_tAcctGuardLnk").Rows.Count <= 0 Then
                Dim drNew As DataRow
                drNew = dsFlds.Tables("DEP_tAcctGuardLnk").NewRow()
                dsFlds.Tables("DEP_tAcctGuardLnk").Rows.Add(drNew)
            End If
            With dsFlds.Tables("DEP_tAcctGuardLnk").Rows(0)
                .Item("DGuardBrID") = DTXTGuardBrID.Text.ToString
                .Item("GuardBrID") = TXTGuardBrID.Text.ToString
                .Item("GuardID_DEP_tAcctGuardLnk") = TXTGuardID_DEP_tAcctGuardLnk.Text.ToString
                .Item("GuardnReln") = TXTGuardnReln.Text.ToString
            End With
            If dsFlds.Tables("DEP_tApplntNomneeDetl").Rows.Count <= 0 Then
                Dim drNew As DataRow
                drNew = dsFlds.Tables("DEP_tApplntNomneeDetl").NewRow()
                dsFlds.Tables("DEP_tApplntNomneeDetl").Rows.Add(drNew)
            End If
            ' Only one nominee's header fields fit here, because only row 0 is written. Further
            ' nominees travel through the grid values above.
            With dsFlds.Tables("DEP_tApplntNomneeDetl").Rows(0)
                .Item("DNomin_BrID") = DTXTNomin_BrID.Text.ToString
                .Item("Nomin_BrID") = TXTNomin_BrID.Text.ToString
                .Item("NominID") = TXTNominID.Text.ToString
                .Item("Title_DEP_tApplntNomneeDetl") = CBOTitle_DEP_tApplntNomneeDetl.SelectedItem.Value.ToString
                .Item("Initial_DEP_tApplntNomneeDetl") = TXTInitial_DEP_tApplntNomneeDetl.Text.ToString
                .Item("ApplnLName") = TXTApplnLName.Text.ToString
                .Item("IsMinor") = FnRtnBlnValue(CHKIsMinor)
                .Item("DOB_DEP_tApplntNomneeDetl") = TTDDOB_DEP_tApplntNomneeDetl.Text.ToString
            End With
            If dsFlds.Tables("DEP_tAcctNominLnk").Rows.Count <= 0 Then
                Dim drNew As DataRow
                drNew = dsFlds.Tables("DEP_tAcctNominLnk").NewRow()
                dsFlds.Tables("DEP_tAcctNominLnk").Rows.Add(drNew)
            End If
            With dsFlds.Tables("DEP_tAcctNominLnk").Rows(0)
                .Item("NominReln") = TXTNominReln.Text.ToString
            End With
            If dsFlds.Tables("DEP_tNominGuardnLnk").Rows.Count <= 0 Then
                Dim drNew As DataRow
                drNew = dsFlds.Tables("DEP_tNominGuardnLnk").NewRow()
                dsFlds.Tables("DEP_tNominGuardnLnk").Rows.Add(drNew)
            End If
            With dsFlds.Tables("DEP_tNominGuardnLnk").Rows(0)
                .Item("DGuardBr_ID") = DTXTGuardBr_ID.Text.ToString
                .Item("GuardBr_ID") = TXTGuardBr_ID.Text.ToString
                .Item("GuardID_DEP_tNominGuardnLnk") = TXTGuardID_DEP_tNominGuardnLnk.Text.ToString
                .Item("RelnID") = TXTRelnID.Text.ToString
            End With
            If dsFlds.Tables("Dep_tAcctCharges").Rows.Count <= 0 Then
                Dim drNew As DataRow
                drNew = dsFlds.Tables("Dep_tAcctCharges").NewRow()
                dsFlds.Tables("Dep_tAcctCharges").Rows.Add(drNew)
            End If
            With dsFlds.Tables("Dep_tAcctCharges").Rows(0)
                ' All checked charges are combined into a single ChargeID value by
                ' FnGetFromChkLst.
                .Item("ChargeID") = FnGetFromChkLst(CKLChargeID)
            End With
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                Dim drNew As DataRow
                drNew = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drNew)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = HDN_HDU_PK_ID.Value.ToString
                .Item("URL") = HDN_URL.Value.ToString
                .Item("DynTlBrChange") = HdnDynTlBrChange.Value.ToString
                .Item("DisableAll") = HDNDisableAll.Value.ToString
            End With
            ' TBLOMTASK is given a row even though no field is set, so the following call always
            ' sees at least one row there.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                Dim drNew As DataRow
                drNew = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(drNew)
            End If
            ' This runs last, after every table has been filled, so it receives the fully
            ' populated dataset.
            Call ProcClearOMTaskDS(dsFlds)

        Catch
            ' A bare Throw rethrows the original exception with its stack trace, so callers see
            ' the failing assignment unchanged.
            Throw
        End Try
    End Function

#End Region

#End Region

End Class
