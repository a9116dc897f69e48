' Copies the page's current control values into the shared dataset dsFlds, one table at a time, so
' later code can work from dsFlds instead of the controls. Each of ten named tables is handled the
' same way: if it has no rows, a blank row is appended, and then only row 0 is overwritten column
' by column. Row 0 therefore holds the form values, and any further rows are left untouched. Text
' boxes, drop-downs, hidden fields, check boxes, numeric boxes, a check list and the GRDNominDtls
' grid feed these rows, and ProcClearOMTaskDS receives the whole dataset as the final step.
Imports System.Web.Services
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls
Imports System.Web.UI
Partial Public Class UL_SBInstCreation_Add
    Inherits System.Web.UI.Page

#Region " Page Level Variable Declaration "
#End Region

#Region " Controls "
#End Region

#Region "Function Assign DB"
    ''' <summary>
    ''' Precondition: dsFlds must already contain every table named below, with every column that is
    ''' written. A missing table comes back as Nothing from Tables(name) and fails with
    ''' NullReferenceException, and a missing column makes Item raise ArgumentException. Running the
    ''' method again overwrites row 0 rather than adding rows.
    ''' </summary>
    Public Function FnAssignToDataset()
        ' The catch rethrows unchanged, so any failure reaches the caller. Tables filled before
        ' the failing line keep their new values, because nothing here undoes them.
        Try


            'DEP_tDepAcctMst
            If dsFlds.Tables("DEP_tDepAcctMst").Rows.Count <= 0 Then
                ' Example: an empty table has Count 0, so a blank row is appended and Rows(0)
                ' below exists. If the table already holds 2 rows, no row is added and only the
                ' first one is overwritten.
                Dim drowDEP_tDepAcctMst As DataRow
                drowDEP_tDepAcctMst = dsFlds.Tables("DEP_tDepAcctMst").NewRow()
                dsFlds.Tables("DEP_tDepAcctMst").Rows.Add(drowDEP_tDepAcctMst)
            End If
            ' The With block resolves Rows(0) once, so every assignment inside it goes to that
            ' same row.
            With dsFlds.Tables("DEP_tDepAcctMst").Rows(0)
                .Item("DBrID") = DTXTBrID.Text.ToString()
                .Item("BrID") = TXTBrID.Text.ToString()
                .Item("PrdID") = LBLPrdID.Text.ToString()
                .Item("DAcctID") = DTXTAcctID.Text.ToString()
                .Item("AcctID") = TXTAcctID.Text.ToString()
                .Item("AltID") = TXTAltID.Text.ToString()
                ' SelectedItem is Nothing when a drop-down has no selection, so this line and
                ' every CBO read below throws unless an item is selected.
                .Item("AccType") = CBOAccType.SelectedItem.Value.ToString()
                .Item("DAcctBrID") = DTXTAcctBrID.Text.ToString()
                .Item("AcctBrID") = TXTAcctBrID.Text.ToString()
                .Item("CusID") = TXTCusID.Text.ToString()
                .Item("ApplntLName") = LBLApplntLName.Text.ToString()
                ' The check box state is stored as whatever FnRtnBlnValue returns for the control,
                ' not as the raw Checked property.
                .Item("AcctLvlAddr") = FnRtnBlnValue(CHKAcctLvlAddr)
                .Item("SplAcctType") = CBOSplAcctType.SelectedItem.Value.ToString()
                ' NumericValue is stored as the control supplies it, with no conversion or range
                ' check here.
                .Item("NoofAllowPersn") = TTNNoofAllowPersn.NumericValue
                ' Remarks are stored as the output of objEncoder.Encode, so anything reading this
                ' column gets the encoded text, not what was typed.
                .Item("Remarks") = objEncoder.Encode(MULRemarks.Text.ToString())
                .Item("DepDt") = TTDDepDt.Text.ToString()
                .Item("DAcctCyID") = DCBOAcctCyID.Text.ToString()
                .Item("AcctCyID") = CBOAcctCyID.SelectedItem.Value.ToString()
                .Item("SettlemntPur") = CBOSettlemntPur.SelectedItem.Value.ToString()
                .Item("AcctStatmnt") = CBOAcctStatmnt.SelectedItem.Value.ToString()
                .Item("DeliveryMode") = CBODeliveryMode.SelectedItem.Value.ToString()
                .Item("DDCNo") = TXTDDCNo.Text.ToString()
                .Item("AreaCd") = TXTAreaCd.Text.ToString()
                .Item("MinBalnWaiver") = FnRtnBlnValue(CHKMinBalnWaiver)
                .Item("PrdSplRateID") = CBOPrdSplRateID.SelectedItem.Value.ToString()
                .Item("IntDev") = CBOIntDev.SelectedItem.Value.ToString()
                .Item("IntDevPerc") = TTNIntDevPerc.NumericValue
                .Item("IFSCCode") = TXTIFSC.Text.ToString()
                .Item("BankName") = TXTBankName.Text.ToString()
                .Item("BrName") = TXTBrName.Text.ToString()
            End With
            'CUS_tCusMst
            If dsFlds.Tables("CUS_tCusMst").Rows.Count <= 0 Then
                Dim drowCUS_tCusMst As DataRow
                drowCUS_tCusMst = dsFlds.Tables("CUS_tCusMst").NewRow()
                dsFlds.Tables("CUS_tCusMst").Rows.Add(drowCUS_tCusMst)
            End If
            With dsFlds.Tables("CUS_tCusMst").Rows(0)
                .Item("DOB_CUS_tCusMst") = LBLDOB_CUS_tCusMst.Text.ToString()
                .Item("PanNo") = LBLPanNo.Text.ToString()
                .Item("MemLName") = LBLMemLName.Text.ToString()
            End With
            'TBLCONTROL
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                Dim drowTBLCONTROL As DataRow
                drowTBLCONTROL = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(drowTBLCONTROL)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                ' TBLCONTROL collects hidden-field values, grid state and one check box into its
                ' row 0, so they travel in dsFlds alongside the other tables.
                .Item("ApplnAddr") = HDNApplicantAdd.Value.ToString()
                .Item("HdnDate") = HDNHdnDate.Value.ToString()
                .Item("BusnsDate") = HDNBusnsDate.Value.ToString()
                .Item("ROI") = HDNROI.Value.ToString()
                .Item("OprtnBranch") = HDNOprtnBranch.Value.ToString()
                .Item("HDNAddr") = HDNHDNAddr.Value.ToString()
                .Item("HdnNom") = HDNHdnNom.Value.ToString()
                .Item("MnuID") = HDNMnuID.Value.ToString()
                .Item("ScrMVal") = HDNScrMVal.Value.ToString()
                .Item("param") = HDNparam.Value.ToString()
                .Item("DDCReq") = HDNDDCReq.Value.ToString()
                .Item("IsDDCNo") = HDNIsDDCNo.Value.ToString()
                .Item("HdnSettlemt") = HDNHdnSettlemt.Value.ToString()
                ' These four values are read one after another from GRDNominDtls and stored as
                ' returned, side by side in the same row.
                .Item("NominDtls_GrdXml") = GRDNominDtls.GetGridXml
                .Item("NominDtls_TotXml") = GRDNominDtls.GetTotXml
                .Item("NominDtls_DelRows") = GRDNominDtls.GetDelRows
                .Item("NominDtls_GridRecCnt") = GRDNominDtls.GetRecCnt
                .Item("IfExists") = FnRtnBlnValue(CHKIfExists)
                .Item("NomAddrs") = HDNNomAddr.Value.ToString()
            End With
            'DEP_tAcctGuardLnk
            If dsFlds.Tables("DEP_tAcctGuardLnk").Rows.Count <= 0 Then
                Dim drowDEP_tAcctGuardLnk As DataRow
                drowDEP_tAcctGuardLnk = dsFlds.Tables("DEP_tAcctGuardLnk").NewRow()
                dsFlds.Tables("DEP_tAcctGuardLnk").Rows.Add(drowDEP_tAcctGuardLnk)
            End If
            With dsFlds.Tables("DEP_tAcctGuardLnk").Rows(0)
                .Item("DGuardBrID") = DTXTGuardBrID.Text.ToString()
                .Item("GuardBrID") = TXTGuardBrID.Text.ToString()
                .Item("GuardID_DEP_tAcctGuardLnk") = TXTGuardID_DEP_tAcctGuardLnk.Text.ToString()
                .Item("GuardnReln") = TXTGuardnReln.Text.ToString()
            End With
            'DEP_tApplntNomneeDetl
            If dsFlds.Tables("DEP_tApplntNomneeDetl").Rows.Count <= 0 Then
                Dim drowDEP_tApplntNomneeDetl As DataRow
                drowDEP_tApplntNomneeDetl = dsFlds.Tables("DEP_tApplntNomneeDetl").NewRow()
                dsFlds.Tables("DEP_tApplntNomneeDetl").Rows.Add(drowDEP_tApplntNomneeDetl)
            End If
            With dsFlds.Tables("DEP_tApplntNomneeDetl").Rows(0)
                .Item("DNomin_BrID") = DTXTNomin_BrID.Text.ToString()
                .Item("Nomin_BrID") = TXTNomin_BrID.Text.ToString()
                .Item("NominID") = TXTNominID.Text.ToString()
                .Item("Title_DEP_tApplntNomneeDetl") = CBOTitle_DEP_tApplntNomneeDetl.SelectedItem.Value.ToString()
                .Item("Initial_DEP_tApplntNomneeDetl") = TXTInitial_DEP_tApplntNomneeDetl.Text.ToString()
                .Item("ApplnLName") = TXTApplnLName.Text.ToString()
                .Item("IsMinor") = FnRtnBlnValue(CHKIsMinor)
                .Item("DOB_DEP_tApplntNomneeDetl") = TTDDOB_DEP_tApplntNomneeDetl.Text.ToString()
            End With
            'DEP_tAcctNominLnk
            If dsFlds.Tables("DEP_tAcctNominLnk").Rows.Count <= 0 Then
                Dim drowDEP_tAcctNominLnk As DataRow
                drowDEP_tAcctNominLnk = dsFlds.Tables("DEP_tAcctNominLnk").NewRow()
                dsFlds.Tables("DEP_tAcctNominLnk").Rows.Add(drowDEP_tAcctNominLnk)
            End If
            With dsFlds.Tables("DEP_tAcctNominLnk").Rows(0)
                .Item("NominReln") = TXTNominReln.Text.ToString()
            End With
            'DEP_tNominGuardnLnk
            If dsFlds.Tables("DEP_tNominGuardnLnk").Rows.Count <= 0 Then
                Dim drowDEP_tNominGuardnLnk As DataRow
                drowDEP_tNominGuardnLnk = dsFlds.Tables("DEP_tNominGuardnLnk").NewRow()
                dsFlds.Tables("DEP_tNominGuardnLnk").Rows.Add(drowDEP_tNominGuardnLnk)
            End If
            With dsFlds.Tables("DEP_tNominGuardnLnk").Rows(0)
                .Item("DGuardBr_ID") = DTXTGuardBr_ID.Text.ToString()
                .Item("GuardBr_ID") = TXTGuardBr_ID.Text.ToString()
                .Item("GuardID_DEP_tNominGuardnLnk") = TXTGuardID_DEP_tNominGuardnLnk.Text.ToString()
                .Item("RelnID") = TXTRelnID.Text.ToString()
            End With
            'Dep_tAcctCharges
            If dsFlds.Tables("Dep_tAcctCharges").Rows.Count <= 0 Then
                Dim drowDep_tAcctCharges As DataRow
                drowDep_tAcctCharges = dsFlds.Tables("Dep_tAcctCharges").NewRow()
                dsFlds.Tables("Dep_tAcctCharges").Rows.Add(drowDep_tAcctCharges)
            End If
            With dsFlds.Tables("Dep_tAcctCharges").Rows(0)
                ' ChargeID receives a single value built by FnGetFromChkLst from the whole
                ' CKLChargeID check list. However many items are checked, this table still gets
                ' only row 0 written here.
                .Item("ChargeID") = FnGetFromChkLst(CKLChargeID)
            End With
            'TBLCONTROLDEF
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                Dim drowTBLCONTROLDEF As DataRow
                drowTBLCONTROLDEF = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drowTBLCONTROLDEF)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = HDN_HDU_PK_ID.Value.ToString()
                .Item("URL") = HDN_URL.Value.ToString()
                .Item("DynTlBrChange") = HdnDynTlBrChange.Value.ToString()
                .Item("DisableAll") = HDNDisableAll.Value.ToString()
            End With
            'TBLOMTASK
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                ' TBLOMTASK only gets a row guaranteed here and no column is written, so a newly
                ' added row keeps the table's default column values.
                Dim drowTBLOMTASK As DataRow
                drowTBLOMTASK = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(drowTBLOMTASK)
            End If
            ' Runs last, after every other table has been written, and receives the whole dataset.
            ' The row added just above ensures TBLOMTASK is not empty when it runs.
            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function
#End Region

End Class
