' Copies the current values of this page's input, label, hidden and grid controls into the dataset
' dsFlds, with one table per data area: deposit account, customer, control, guardian, nominee,
' nominee link, nominee guardian, charges and control definition. For each table the code first
' makes sure a first row exists, adding a new one when the table is empty, and then overwrites
' that row's columns from the controls. After all of these rows are filled, a row is ensured in
' TBLOMTASK and the whole dataset is passed to ProcClearOMTaskDS. dsFlds must already hold every
' named table with the named columns, and the method changes it in place.
#Region " Namespaces "
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Math
Imports TTDataAccess.FRW.TTConnection
Imports TTDataAccess.FRW.TTDBTransactions
Imports WELNONOFRW.FRW.TTDBDefinition
Imports WELNONOFRW.FRW.TTRoutines
Imports WELNONOFRW.FRW.TTUserLevelApproval
Imports WELNONOFRW.FRW.TTNextBusDate
Imports WELNONOFRW.FRW.TTInvokeComponent
Imports WELNONOFRW.FRW.TTSendtoAuth
Imports WELNONOFRW.FRW.TTPageInquiry
Imports WELNONOFRW.FRW.TTDeveloper
Imports WELNONOFRW.FRW.TTCreateControls
Imports TTDataAccess.FRW.TTADO
Imports TTDataAccess.FRW.TTApplicationException
Imports WELNONOFRW.FRW.TTAuthorize
Imports WELNONOFRW.FRW.TTMenus
Imports WELNONOFRW.FRW.TTMsg
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.Page
Imports System.Web.UI.HtmlControls
#End Region
Partial Class UL_FDInstCreation_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Writes only to row 0 of each table. For example, an empty table gets one new row, which
    ''' becomes row 0, while a table already holding two rows has row 0 overwritten and row 1 left
    ''' untouched. No value is returned.
    ''' </summary>
    Function FnAssignToDataset()

        Try


            ' These locals hold a new row only long enough to add it. The later With blocks
            ' address Rows(0) directly, so they work whether the row was just added or was already
            ' there.
            Dim DRFDInstCreation As DataRow
            Dim DRAcctCust As DataRow
            Dim DRTBLCONTROL As DataRow
            Dim DRtblAcctGuard As DataRow
            Dim DRDEP_tApplntNomneeDetl As DataRow
            Dim DRDEP_tAcctNominLnk As DataRow
            Dim DRDEP_tNominGuardnLnk As DataRow
            Dim DRtblAcctChargesDtls As DataRow
            Dim DRControlDef As DataRow
            Dim DROMDRTBLOMTASK As DataRow


            ' Rows.Count cannot be negative, so this is the empty-table case. If the table name is
            ' absent from dsFlds, Tables(...) returns Nothing and this line throws.
            If dsFlds.Tables("DEP_tDepAcctMst").Rows.Count <= 0 Then
                DRFDInstCreation = dsFlds.Tables("DEP_tDepAcctMst").NewRow
                dsFlds.Tables("DEP_tDepAcctMst").Rows.Add(DRFDInstCreation)
            End If

            ' Every column name used below must exist in the table's schema, because assigning to
            ' an unknown column name throws ArgumentException.
            With dsFlds.Tables("DEP_tDepAcctMst").Rows(0)
                .Item("DBrID") = DTXTBrID.Text.ToString
                .Item("BrID") = TXTBrID.Text.ToString
                .Item("DPrdID") = DLBLPrdID.Text.ToString
                .Item("PrdID") = LBLPrdID.Text.ToString

                ' SelectedItem is Nothing when a list has no items, so each dropdown read here
                ' needs its list to be bound first.
                .Item("CBOINTTYPE") = CBOINTTYPE.SelectedItem.Value.ToString
                .Item("CBOACTION") = CBOACTION.SelectedItem.Value.ToString

                .Item("DAcctID") = DTXTAcctID.Text.ToString
                .Item("AcctID") = TXTAcctID.Text.ToString
                .Item("AgentID") = TXTDSAgentID.Text.ToString
                .Item("AltID") = TXTAltID.Text.ToString
                .Item("AccType") = CBOAccType.SelectedItem.Value.ToString
                .Item("DAcctBrID") = DTXTAcctBrID.Text.ToString
                .Item("AcctBrID") = TXTAcctBrID.Text.ToString

                .Item("DCusID") = DTXTCusID.Text.ToString
                .Item("CusID") = TXTCusID.Text.ToString
                .Item("ApplntLName") = LBLApplntLName.Text.ToString
                ' Check boxes go through FnRtnBlnValue rather than being stored directly, so these
                ' columns hold whatever that helper returns.
                .Item("AcctLvlAddr") = FnRtnBlnValue(CHKAcctLvlAddr)
                .Item("SplAcctType") = CBOSplAcctType.SelectedItem.Value.ToString
                .Item("NoofAllowPersn") = TTNNoofAllowPersn.NumericValue
                ' Both remark fields pass through objEncoder before they are stored, while the
                ' other free-text fields are stored as typed.
                .Item("Remarks") = objEncoder.Encode(MULRemarks.Text.ToString())
                .Item("MULRejRemarks") = objEncoder.Encode(MULRejRemarks.Text.ToString())

                .Item("DepDt") = TTDDepDt.Text.ToString
                .Item("DepEffDt") = TTDDepEffDt.Text.ToString
                .Item("DAcctCyID") = DCBOAcctCyID.Text.ToString
                .Item("AcctCyID") = CBOAcctCyID.SelectedItem.Value.ToString
                .Item("DepAmt") = TTNDepAmt.NumericValue
                .Item("PerdMnth") = TTNPerdMnth.NumericValue
                .Item("PerdDays") = TTNPerdDays.NumericValue
                .Item("AutoRenwl") = FnRtnBlnValue(CHKAutoRenwl)
                .Item("onMaturity") = CBOonMaturity.SelectedItem.Value.ToString
                .Item("PayModeID") = CBOPayModeID.SelectedItem.Value.ToString
                .Item("DDCNo") = TXTDDCNo.Text.ToString
                .Item("PrdSplRateID") = CBOPrdSplRateID.SelectedItem.Value.ToString
                .Item("IntDev") = CBOIntDev.SelectedItem.Value.ToString
                .Item("IntDevPerc") = TTNIntDevPerc.NumericValue
                ' Maturity date and amount come from labels, so they hold the text last shown on
                ' the page, not values recomputed here.
                .Item("MatDt") = LBLMatDt.Text.ToString
                .Item("MatAmt") = LBLMatAmt.Text.ToString
                .Item("IFSCCode") = TXTIFSC.Text.ToString
                .Item("BankName") = TXTBankName.Text.ToString
                .Item("BrName") = TXTBrName.Text.ToString
                .Item("IFSCAcctID") = TXTIFSCAcctID.Text.ToString
                .Item("TXTMICR") = TXTMICR.Text.ToString
                .Item("TXTREF_NO") = TXTREF_NO.Text.ToString
            End With


            'CUS_tCusMst

            If dsFlds.Tables("CUS_tCusMst").Rows.Count <= 0 Then
                DRAcctCust = dsFlds.Tables("CUS_tCusMst").NewRow
                dsFlds.Tables("CUS_tCusMst").Rows.Add(DRAcctCust)
            End If
            ' Only three display fields of the customer are captured here, and any other columns
            ' of an existing row keep their prior values.
            With dsFlds.Tables("CUS_tCusMst").Rows(0)

                .Item("DOB_CUS_tCusMst") = LBLDOB_CUS_tCusMst.Text.ToString
                .Item("PanNo") = LBLPanNo.Text.ToString
                .Item("MemLName") = LBLMemLName.Text.ToString

            End With


            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                DRTBLCONTROL = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(DRTBLCONTROL)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                ' The control row gathers hidden-field values so that page state travels in the
                ' dataset alongside the data tables.
                .Item("ApplnAddr") = HDNApplicantAdd.Value.ToString
                .Item("param") = HDNparam.Value.ToString
                .Item("BusnsDate") = HDNBusnsDate.Value.ToString
                .Item("ROI") = HDNROI.Value.ToString
                .Item("Screenmain") = HDNScreenmain.Value.ToString
                .Item("ScreenMenuID") = HDNScreenMenuID.Value.ToString
                .Item("HDNAddr") = HDNHDNAddr.Value.ToString
                .Item("HdnNom") = HDNHdnNom.Value.ToString
                .Item("MnuID") = HDNMnuID.Value.ToString
                .Item("ScrMVal") = HDNScrMVal.Value.ToString
                .Item("OprtnBranch") = HDNOprtnBranch.Value.ToString
                .Item("IsDDCNo") = HDNIsDDCNo.Value.ToString
                .Item("Decimalreq") = HDNDecimalreq.Value.ToString
                ' The nominee grid's state is flattened into four columns: grid XML, totals XML,
                ' deleted rows and record count.
                .Item("NominDtls_GrdXml") = GRDNominDtls.GetGridXml
                .Item("NominDtls_TotXml") = GRDNominDtls.GetTotXml
                .Item("NominDtls_DelRows") = GRDNominDtls.GetDelRows
                .Item("NominDtls_GridRecCnt") = GRDNominDtls.GetRecCnt
                .Item("IfExists") = FnRtnBlnValue(CHKIfExists)
                .Item("NomAddrs") = HDNNomAddr.Value.ToString
            End With


            'DEP_tAcctGuardLnk
            If dsFlds.Tables("DEP_tAcctGuardLnk").Rows.Count <= 0 Then
                DRtblAcctGuard = dsFlds.Tables("DEP_tAcctGuardLnk").NewRow
                dsFlds.Tables("DEP_tAcctGuardLnk").Rows.Add(DRtblAcctGuard)
            End If
            With dsFlds.Tables("DEP_tAcctGuardLnk").Rows(0)

                .Item("DGuardBrID") = DTXTGuardBrID.Text.ToString
                .Item("GuardBrID") = TXTGuardBrID.Text.ToString
                .Item("GuardID_DEP_tAcctGuardLnk") = TXTGuardID_DEP_tAcctGuardLnk.Text.ToString
                .Item("GuardnReln") = TXTGuardnReln.Text.ToString


            End With


            If dsFlds.Tables("DEP_tApplntNomneeDetl").Rows.Count <= 0 Then
                DRDEP_tApplntNomneeDetl = dsFlds.Tables("DEP_tApplntNomneeDetl").NewRow
                dsFlds.Tables("DEP_tApplntNomneeDetl").Rows.Add(DRDEP_tApplntNomneeDetl)
            End If
            ' Nominee identity and minor status go here, while the relation is stored separately
            ' in the nominee link table below.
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


            ' The link row carries only the nominee relation.
            If dsFlds.Tables("DEP_tAcctNominLnk").Rows.Count <= 0 Then
                DRDEP_tAcctNominLnk = dsFlds.Tables("DEP_tAcctNominLnk").NewRow
                dsFlds.Tables("DEP_tAcctNominLnk").Rows.Add(DRDEP_tAcctNominLnk)
            End If
            With dsFlds.Tables("DEP_tAcctNominLnk").Rows(0)
                .Item("NominReln") = TXTNominReln.Text.ToString
            End With


            'DEP_tNominGuardnLnk
            If dsFlds.Tables("DEP_tNominGuardnLnk").Rows.Count <= 0 Then
                DRDEP_tNominGuardnLnk = dsFlds.Tables("DEP_tNominGuardnLnk").NewRow
                dsFlds.Tables("DEP_tNominGuardnLnk").Rows.Add(DRDEP_tNominGuardnLnk)
            End If
            With dsFlds.Tables("DEP_tNominGuardnLnk").Rows(0)
                .Item("DGuardBr_ID") = DTXTGuardBr_ID.Text.ToString
                .Item("GuardBr_ID") = TXTGuardBr_ID.Text.ToString
                .Item("GuardID_DEP_tNominGuardnLnk") = TXTGuardID_DEP_tNominGuardnLnk.Text.ToString
                .Item("RelnID") = TXTRelnID.Text.ToString
            End With

            'Dep_tAcctCharges
            If dsFlds.Tables("Dep_tAcctCharges").Rows.Count <= 0 Then
                DRtblAcctChargesDtls = dsFlds.Tables("Dep_tAcctCharges").NewRow
                dsFlds.Tables("Dep_tAcctCharges").Rows.Add(DRtblAcctChargesDtls)
            End If
            With dsFlds.Tables("Dep_tAcctCharges").Rows(0)
                ' FnGetFromChkLst turns the whole charge check list into one value for a single
                ' column of the first charges row.
                .Item("ChargeID") = FnGetFromChkLst(CKLChargeID)

            End With


            'TBLCONTROLDEF
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                DRControlDef = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(DRControlDef)
            End If
            ' Hidden-field values for the control definition, including the disable-all flag, are
            ' copied as strings.
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = HDN_HDU_PK_ID.Value.ToString
                .Item("URL") = HDN_URL.Value.ToString
                .Item("DynTlBrChange") = HdnDynTlBrChange.Value.ToString
                .Item("DisableAll") = HDNDisableAll.Value.ToString

            End With


            'INITIALIZING TBLOMTASK DATA
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                ' No columns are set in TBLOMTASK. The row is added so that ProcClearOMTaskDS,
                ' which is called next with the whole dataset, sees that table with at least one
                ' row.
                DROMDRTBLOMTASK = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(DROMDRTBLOMTASK)
            End If

            'OM or Task
            ProcClearOMTaskDS(dsFlds)
        Catch
            ' Rethrows with the original stack, so any failure above, such as a missing table,
            ' column or selection, reaches the caller. Rows already written before the failure
            ' stay written.
            Throw
        End Try
    End Function

End Class
