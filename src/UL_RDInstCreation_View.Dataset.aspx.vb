' Moves this page's form values between its controls and the shared dataset dsFlds, in both
' directions. FnAssignToDataset copies text boxes, lists, check boxes, hidden fields, the nominee
' grid's state and the checked charges into row 0 of each named table. FnRetriveFromDs copies
' those same columns back into the same controls. Both walk the tables in the same order and first
' add a blank row wherever a table is empty, so each table acts as a single record. Any column
' added to one method needs its mirror in the other, including the paired conversions for remarks,
' check boxes and the charge list.
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports TTPSqlDataAccess
Imports WELNONOAPPFLXCA
Imports System.Math
Imports System.Web.HttpServerUtility
Partial Public Class UL_RDInstCreation_View
    Inherits System.Web.UI.Page

#Region "Assign Presentation Layer Controls to corresponding (DB) Tables"
    ''' <summary>
    ''' Description: Assign each Presentaion control value to corresponing fileld in table
    '''              This function is used to copy all front end values to dataset values
    '''              When calling this function, DataSet values must be cleared, then call the function 
    ''' </summary>
    ''' <remarks>Presentation value/controls to DataSet values</remarks>
    ''' <history>
    ''' </history>
    ''' <bizzrule>This function is used to save (insert/update) a rec
    ''' </bizzrule>

    Public Function FnAssignToDataset()   ' Assign front end information to dataset based on table name
        ' dsFlds must already hold every table named below, with these column names; a missing
        ' table makes Tables(...) return Nothing and the first Rows access fails. Only row 0 of
        ' each table is written, and extra rows are left untouched. The function has no Return
        ' statement and no declared type, so it returns Nothing as Object.
        Try
            ' A table with no rows gets a fresh NewRow, so Rows(0) below always exists. A table
            ' that already has a row is overwritten field by field, not replaced.
            If dsFlds.Tables("DEP_tDepAcctMst").Rows.Count <= 0 Then
                dsFlds.Tables("DEP_tDepAcctMst").Rows.Add(dsFlds.Tables("DEP_tDepAcctMst").NewRow)
            End If
            ' Every value is stored as the control's text, so typed columns such as dates and
            ' amounts depend on the DataColumn converting that string when it is assigned. A
            ' conversion error surfaces here and is rethrown.
            With dsFlds.Tables("DEP_tDepAcctMst").Rows(0)
                .Item("DBrID") = DTXTBrID.Text.ToString
                .Item("BrID") = TXTBrID.Text.ToString
                .Item("DPrdID") = DLBLPrdID.Text.ToString
                .Item("PrdID") = LBLPrdID.Text.ToString
                .Item("AcctID") = TXTAcctID.Text.ToString
                .Item("AltID") = VLBAltID.Text.ToString
                ' The value, not the display text, of the selected item is saved, and
                ' FnRetriveFromDs later matches on that same value with FindByValue.
                .Item("AccType") = CBOAccType.SelectedItem.Value.ToString
                .Item("DAcctBrID") = DVLBAcctBrID.Text.ToString
                .Item("AcctBrID") = VLBAcctBrID.Text.ToString
                .Item("CusID") = VLBCusID.Text.ToString
                .Item("ApplntLName") = VLBApplntLName.Text.ToString
                ' FnRtnBlnValue turns the check box into the stored value, and FnSetBlnValue turns
                ' it back on load, so the two must agree on the stored form.
                .Item("AcctLvlAddr") = FnRtnBlnValue(CHKAcctLvlAddr)
                .Item("SplAcctType") = VLBSplAcctType.Text.ToString
                ' Remarks are saved through objEncoder.Encode, and FnRetriveFromDs reverses this
                ' with objEncoder.Decode. Changing one side alone would leave stored remarks
                ' unreadable on reload.
                .Item("Remarks") = objEncoder.Encode(MULRemarks.Text.ToString)
                .Item("NoofAllowPersn") = VLBNoofAllowPersn.Text.ToString
                .Item("DepDt") = VLBDepDt.Text.ToString
                .Item("DepEffDt") = VLBDepEffDt.Text.ToString
                .Item("AcctCyID") = VLBAcctCyID.Text.ToString
                .Item("InstallAmt") = VLBInstallAmt.Text.ToString
                .Item("PerdMnth") = VLBPerdMnth.Text.ToString
                .Item("DepAmt") = VLBDepAmt.Text.ToString
                .Item("DDCNo") = VLBDDCNo.Text.ToString
                .Item("AreaCd") = VLBAreaCd.Text.ToString
                ' As with AccType, these two lists store the selected item's value, and that value
                ' must exist in the list when the record is loaded back.
                .Item("PrdSplRateID") = CBOPrdSplRateID.SelectedItem.Value.ToString
                .Item("IntDev") = CBOIntDev.SelectedItem.Value.ToString
                .Item("IntDevPerc") = VLBIntDevPerc.Text.ToString
                .Item("MatDt") = VLBMatDt.Text.ToString
                .Item("MatAmt") = VLBMatAmt.Text.ToString
            End With

            ' The customer table keeps only three display fields from this form: date of birth,
            ' PAN number and member name.
            If dsFlds.Tables("CUS_tCusMst").Rows.Count <= 0 Then
                dsFlds.Tables("CUS_tCusMst").Rows.Add(dsFlds.Tables("CUS_tCusMst").NewRow)
            End If
            With dsFlds.Tables("CUS_tCusMst").Rows(0)
                .Item("DOB_CUS_tCusMst") = VLBDOB_CUS_tCusMst.Text.ToString
                .Item("PanNo") = VLBPanNo.Text.ToString
                .Item("MemLName") = VLBMemLName.Text.ToString

            End With
            ' TBLCONTROL holds hidden-field state and the nominee grid's serialized state. It
            ' gives those values a place in the same dataset as the table columns, so they
            ' round-trip with the record.
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                dsFlds.Tables("TBLCONTROL").Rows.Add(dsFlds.Tables("TBLCONTROL").NewRow)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                .Item("ApplnAddr") = HDNApplicantAdd.Value.ToString
                .Item("param") = HDNparam.Value.ToString
                .Item("ROI") = HDNROI.Value.ToString
                .Item("OprtnBranch") = HDNOprtnBranch.Value.ToString
                .Item("HDNAddr") = HDNHDNAddr.Value.ToString
                .Item("HdnNom") = HDNHdnNom.Value.ToString
                .Item("MnuID") = HDNMnuID.Value.ToString
                .Item("ScrMVal") = HDNScrMVal.Value.ToString
                ' The nominee grid's full contents are stored as four strings or counts (grid XML,
                ' totals XML, deleted rows and record count). FnRetriveFromDs assigns the same
                ' four properties back in the same way.
                .Item("NominDtls_GrdXml") = GRDNominDtls.GetGridXml
                .Item("NominDtls_TotXml") = GRDNominDtls.GetTotXml
                .Item("NominDtls_DelRows") = GRDNominDtls.GetDelRows
                .Item("NominDtls_GridRecCnt") = GRDNominDtls.GetRecCnt
                .Item("IfExists") = HDNIfExists.Value.ToString
                .Item("NomAddrs") = HDNNomAddr.Value.ToString

            End With
            ' Guardian link columns come from value labels. Each D-prefixed column, such as
            ' DGuardBrID, is read from its own D-prefixed control.
            If dsFlds.Tables("DEP_tAcctGuardLnk").Rows.Count <= 0 Then
                dsFlds.Tables("DEP_tAcctGuardLnk").Rows.Add(dsFlds.Tables("DEP_tAcctGuardLnk").NewRow)
            End If
            With dsFlds.Tables("DEP_tAcctGuardLnk").Rows(0)
                .Item("DGuardBrID") = DVLBGuardBrID.Text.ToString
                .Item("GuardBrID") = VLBGuardBrID.Text.ToString
                .Item("GuardID_DEP_tAcctGuardLnk") = VLBGuardID_DEP_tAcctGuardLnk.Text.ToString
                .Item("GuardnReln") = VLBGuardnReln.Text.ToString

            End With
            ' Only a single nominee's detail fields are mapped here. Any further nominee rows
            ' travel inside the grid XML held in TBLCONTROL.
            If dsFlds.Tables("DEP_tApplntNomneeDetl").Rows.Count <= 0 Then
                dsFlds.Tables("DEP_tApplntNomneeDetl").Rows.Add(dsFlds.Tables("DEP_tApplntNomneeDetl").NewRow)
            End If
            With dsFlds.Tables("DEP_tApplntNomneeDetl").Rows(0)
                .Item("DNomin_BrID") = DVLBNomin_BrID.Text.ToString
                .Item("Nomin_BrID") = VLBNomin_BrID.Text.ToString
                .Item("NominID") = VLBNominID.Text.ToString
                .Item("Title_DEP_tApplntNomneeDetl") = VLBTitle_DEP_tApplntNomneeDetl.Text.ToString
                .Item("Initial_DEP_tApplntNomneeDetl") = VLBInitial_DEP_tApplntNomneeDetl.Text.ToString
                .Item("ApplnLName") = VLBApplnLName.Text.ToString
                ' IsMinor uses the same check-box conversion as AcctLvlAddr, and it is paired with
                ' FnSetBlnValue on load.
                .Item("IsMinor") = FnRtnBlnValue(CHKIsMinor)
                .Item("DOB_DEP_tApplntNomneeDetl") = VLBDOB_DEP_tApplntNomneeDetl.Text.ToString
            End With
            If dsFlds.Tables("DEP_tAcctNominLnk").Rows.Count <= 0 Then
                dsFlds.Tables("DEP_tAcctNominLnk").Rows.Add(dsFlds.Tables("DEP_tAcctNominLnk").NewRow)
            End If
            With dsFlds.Tables("DEP_tAcctNominLnk").Rows(0)
                .Item("NominReln") = VLBNominReln.Text.ToString
            End With
            If dsFlds.Tables("DEP_tNominGuardnLnk").Rows.Count <= 0 Then
                dsFlds.Tables("DEP_tNominGuardnLnk").Rows.Add(dsFlds.Tables("DEP_tNominGuardnLnk").NewRow)
            End If
            With dsFlds.Tables("DEP_tNominGuardnLnk").Rows(0)
                .Item("DGuardBr_ID") = DVLBGuardBr_ID.Text.ToString
                .Item("GuardBr_ID") = VLBGuardBr_ID.Text.ToString
                .Item("GuardID_DEP_tNominGuardnLnk") = VLBGuardID_DEP_tNominGuardnLnk.Text.ToString
                .Item("RelnID") = VLBRelnID.Text.ToString
            End With
            ' All checked charges are packed into the single ChargeID column of row 0 by
            ' FnGetFromChkLst. FnSetToChkLst unpacks them on load.
            If dsFlds.Tables("Dep_tAcctCharges").Rows.Count <= 0 Then
                dsFlds.Tables("Dep_tAcctCharges").Rows.Add(dsFlds.Tables("Dep_tAcctCharges").NewRow)
            End If
            With dsFlds.Tables("Dep_tAcctCharges").Rows(0)
                .Item("ChargeID") = FnGetFromChkLst(CKLChargeID)
            End With
            ' TBLCONTROLDEF carries one hidden key value, HDU_PK_ID, which is restored to the same
            ' hidden field by FnRetriveFromDs.
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dsFlds.Tables("TBLCONTROLDEF").NewRow)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = HDN_HDU_PK_ID.Value.ToString
            End With
            ' TBLOMTASK is only guaranteed a row here and none of its columns are set. The row
            ' must exist before ProcClearOMTaskDS receives the dataset.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                dsFlds.Tables("TBLOMTASK").Rows.Add(dsFlds.Tables("TBLOMTASK").NewRow)
            End If
            ' This runs last, after every other table has been filled, and it is passed the same
            ' dsFlds instance.
            Call ProcClearOMTaskDS(dsFlds)
        Catch ex As Exception
            ' A bare Throw passes the original exception and its stack trace to the caller
            ' unchanged, so the caller sees which assignment failed.
            Throw
        End Try
    End Function
#End Region

#Region "Retrieve Values from Table (DataSet) Tables to Form Controls"
    ''' <summary>
    ''' Description: Retrieve information from dataset to front end
    '''              This function is used to copy all dataset values to front end values
    '''              When calling this function, front end values must be cleared, then call this function 
    ''' </summary>
    ''' <remarks>DataSet values to Presentaion values/controls </remarks>
    ''' <history>
    ''' </history>
    ''' <bizzrule>This function is used to load all values from dataset to form 
    '''           All retrieval code goes in this function
    ''' </bizzrule>

    Public Function FnRetriveFromDs()
        ' This is the mirror of FnAssignToDataset: each column written there is read back here
        ' into the same control, and it also fills the status text. Like its partner, it returns
        ' Nothing.
        Try
            ' The four status elements are filled from FnRtnColValue before any table is touched.
            ' Because InnerText is used, the values are shown as literal text, not as HTML.
            sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
            sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
            sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
            sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")
            ' On an empty table a blank row is added, so the controls load from a new row's
            ' default column values rather than failing on Rows(0).
            If dsFlds.Tables("DEP_tDepAcctMst").Rows.Count <= 0 Then
                dsFlds.Tables("DEP_tDepAcctMst").Rows.Add(dsFlds.Tables("DEP_tDepAcctMst").NewRow)
            End If
            With dsFlds.Tables("DEP_tDepAcctMst").Rows(0)
                ' Every read passes through FnChkDBNull with a type name. Here it is "String",
                ' matching the string form that FnAssignToDataset stored.
                DTXTBrID.Text = FnChkDBNull(.Item("DBrID"), "String")
                TXTBrID.Text = FnChkDBNull(.Item("BrID"), "String")
                DLBLPrdID.Text = FnChkDBNull(.Item("DPrdID"), "String")
                LBLPrdID.Text = FnChkDBNull(.Item("PrdID"), "String")
                TXTAcctID.Text = FnChkDBNull(.Item("AcctID"), "String")
                VLBAltID.Text = FnChkDBNull(.Item("AltID"), "String")
                ' ClearSelection comes first so that only the matched item ends up selected.
                ' Without it, a single-select list could be left with two selected items.
                CBOAccType.ClearSelection()
                ' The stored value must match an item in the list: FindByValue returns Nothing
                ' when nothing matches, and setting Selected on Nothing raises an exception, which
                ' the Catch rethrows.
                CBOAccType.Items.FindByValue(FnChkDBNull(.Item("AccType"), "String")).Selected = True
                DVLBAcctBrID.Text = FnChkDBNull(.Item("DAcctBrID"), "String")
                VLBAcctBrID.Text = FnChkDBNull(.Item("AcctBrID"), "String")
                VLBCusID.Text = FnChkDBNull(.Item("CusID"), "String")
                VLBApplntLName.Text = FnChkDBNull(.Item("ApplntLName"), "String")
                ' The string form of the stored check-box value is handed to FnSetBlnValue, which
                ' sets CHKAcctLvlAddr.
                FnSetBlnValue(CHKAcctLvlAddr, FnChkDBNull(.Item("AcctLvlAddr"), "String"))
                VLBSplAcctType.Text = FnChkDBNull(.Item("SplAcctType"), "String")
                ' Decode reverses the Encode applied on save, so the text box shows the remarks as
                ' the user typed them.
                MULRemarks.Text = objEncoder.Decode(FnChkDBNull(.Item("Remarks"), "String"))
                VLBNoofAllowPersn.Text = FnChkDBNull(.Item("NoofAllowPersn"), "String")
                VLBDepDt.Text = FnChkDBNull(.Item("DepDt"), "String")
                VLBDepEffDt.Text = FnChkDBNull(.Item("DepEffDt"), "String")
                VLBAcctCyID.Text = FnChkDBNull(.Item("AcctCyID"), "String")
                VLBInstallAmt.Text = FnChkDBNull(.Item("InstallAmt"), "String")
                VLBPerdMnth.Text = FnChkDBNull(.Item("PerdMnth"), "String")
                VLBDepAmt.Text = FnChkDBNull(.Item("DepAmt"), "String")
                VLBDDCNo.Text = FnChkDBNull(.Item("DDCNo"), "String")
                VLBAreaCd.Text = FnChkDBNull(.Item("AreaCd"), "String")
                ' The same clear-then-find pattern, and the same rule that the stored value must
                ' be a list item, apply to PrdSplRateID and IntDev.
                CBOPrdSplRateID.ClearSelection()
                CBOPrdSplRateID.Items.FindByValue(FnChkDBNull(.Item("PrdSplRateID"), "String")).Selected = True
                CBOIntDev.ClearSelection()
                CBOIntDev.Items.FindByValue(FnChkDBNull(.Item("IntDev"), "String")).Selected = True
                VLBIntDevPerc.Text = FnChkDBNull(.Item("IntDevPerc"), "String")
                VLBMatDt.Text = FnChkDBNull(.Item("MatDt"), "String")
                VLBMatAmt.Text = FnChkDBNull(.Item("MatAmt"), "String")
            End With
            If dsFlds.Tables("CUS_tCusMst").Rows.Count <= 0 Then
                dsFlds.Tables("CUS_tCusMst").Rows.Add(dsFlds.Tables("CUS_tCusMst").NewRow)
            End If
            With dsFlds.Tables("CUS_tCusMst").Rows(0)

                VLBDOB_CUS_tCusMst.Text = FnChkDBNull(.Item("DOB_CUS_tCusMst"), "String")
                VLBPanNo.Text = FnChkDBNull(.Item("PanNo"), "String")
                VLBMemLName.Text = FnChkDBNull(.Item("MemLName"), "String")
            End With
            ' Hidden fields are restored before the grid properties, in the same column order used
            ' on save.
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                dsFlds.Tables("TBLCONTROL").Rows.Add(dsFlds.Tables("TBLCONTROL").NewRow)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                HDNApplicantAdd.Value = FnChkDBNull(.Item("ApplnAddr"), "String")
                HDNparam.Value = FnChkDBNull(.Item("param"), "String")
                HDNROI.Value = FnChkDBNull(.Item("ROI"), "String")
                HDNOprtnBranch.Value = FnChkDBNull(.Item("OprtnBranch"), "String")
                HDNHDNAddr.Value = FnChkDBNull(.Item("HDNAddr"), "String")
                HDNHdnNom.Value = FnChkDBNull(.Item("HdnNom"), "String")
                HDNMnuID.Value = FnChkDBNull(.Item("MnuID"), "String")
                HDNScrMVal.Value = FnChkDBNull(.Item("ScrMVal"), "String")
                ' Assigning the grid's XML, totals and deleted-row properties restores the nominee
                ' grid to its saved state.
                GRDNominDtls.GetGridXml = FnChkDBNull(.Item("NominDtls_GrdXml"), "String")
                GRDNominDtls.GetTotXml = FnChkDBNull(.Item("NominDtls_TotXml"), "String")
                GRDNominDtls.GetDelRows = FnChkDBNull(.Item("NominDtls_DelRows"), "String")
                ' Only the record count is read as "Int32"; every other column in this method is
                ' read as "String".
                GRDNominDtls.GetRecCnt = FnChkDBNull(.Item("NominDtls_GridRecCnt"), "Int32")
                HDNIfExists.Value = FnChkDBNull(.Item("IfExists"), "String")
                HDNNomAddr.Value = FnChkDBNull(.Item("NomAddrs"), "String")

            End With

            ' The guardian, nominee detail and nominee link tables are restored into the same
            ' labels that FnAssignToDataset reads from.
            If dsFlds.Tables("DEP_tAcctGuardLnk").Rows.Count <= 0 Then
                dsFlds.Tables("DEP_tAcctGuardLnk").Rows.Add(dsFlds.Tables("DEP_tAcctGuardLnk").NewRow)
            End If
            With dsFlds.Tables("DEP_tAcctGuardLnk").Rows(0)
                DVLBGuardBrID.Text = FnChkDBNull(.Item("DGuardBrID"), "String")
                VLBGuardBrID.Text = FnChkDBNull(.Item("GuardBrID"), "String")
                VLBGuardID_DEP_tAcctGuardLnk.Text = FnChkDBNull(.Item("GuardID_DEP_tAcctGuardLnk"), "String")
                VLBGuardnReln.Text = FnChkDBNull(.Item("GuardnReln"), "String")

            End With
            If dsFlds.Tables("DEP_tApplntNomneeDetl").Rows.Count <= 0 Then
                dsFlds.Tables("DEP_tApplntNomneeDetl").Rows.Add(dsFlds.Tables("DEP_tApplntNomneeDetl").NewRow)
            End If
            With dsFlds.Tables("DEP_tApplntNomneeDetl").Rows(0)
                DVLBNomin_BrID.Text = FnChkDBNull(.Item("DNomin_BrID"), "String")
                VLBNomin_BrID.Text = FnChkDBNull(.Item("Nomin_BrID"), "String")
                VLBNominID.Text = FnChkDBNull(.Item("NominID"), "String")
                VLBTitle_DEP_tApplntNomneeDetl.Text = FnChkDBNull(.Item("Title_DEP_tApplntNomneeDetl"), "String")
                VLBInitial_DEP_tApplntNomneeDetl.Text = FnChkDBNull(.Item("Initial_DEP_tApplntNomneeDetl"), "String")
                VLBApplnLName.Text = FnChkDBNull(.Item("ApplnLName"), "String")
                ' The stored IsMinor value, as a string, drives CHKIsMinor through FnSetBlnValue.
                FnSetBlnValue(CHKIsMinor, FnChkDBNull(.Item("IsMinor"), "String"))
                VLBDOB_DEP_tApplntNomneeDetl.Text = FnChkDBNull(.Item("DOB_DEP_tApplntNomneeDetl"), "String")
            End With
            If dsFlds.Tables("DEP_tAcctNominLnk").Rows.Count <= 0 Then
                dsFlds.Tables("DEP_tAcctNominLnk").Rows.Add(dsFlds.Tables("DEP_tAcctNominLnk").NewRow)
            End If
            With dsFlds.Tables("DEP_tAcctNominLnk").Rows(0)
                VLBNominReln.Text = FnChkDBNull(.Item("NominReln"), "String")

            End With
            If dsFlds.Tables("DEP_tNominGuardnLnk").Rows.Count <= 0 Then
                dsFlds.Tables("DEP_tNominGuardnLnk").Rows.Add(dsFlds.Tables("DEP_tNominGuardnLnk").NewRow)
            End If
            With dsFlds.Tables("DEP_tNominGuardnLnk").Rows(0)
                DVLBGuardBr_ID.Text = FnChkDBNull(.Item("DGuardBr_ID"), "String")
                VLBGuardBr_ID.Text = FnChkDBNull(.Item("GuardBr_ID"), "String")
                VLBGuardID_DEP_tNominGuardnLnk.Text = FnChkDBNull(.Item("GuardID_DEP_tNominGuardnLnk"), "String")
                VLBRelnID.Text = FnChkDBNull(.Item("RelnID"), "String")

            End With
            If dsFlds.Tables("Dep_tAcctCharges").Rows.Count <= 0 Then
                dsFlds.Tables("Dep_tAcctCharges").Rows.Add(dsFlds.Tables("Dep_tAcctCharges").NewRow)
            End If
            With dsFlds.Tables("Dep_tAcctCharges").Rows(0)

                ' FnSetToChkLst gets the hidden field HDNHDNCharge as well as the list and the
                ' packed ChargeID value.
                FnSetToChkLst(CKLChargeID, FnChkDBNull(.Item("ChargeID"), "String"), HDNHDNCharge)
            End With
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dsFlds.Tables("TBLCONTROLDEF").NewRow)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                HDN_HDU_PK_ID.Value = FnChkDBNull(.Item("HDU_PK_ID"), "String")

            End With
            ' As on save, TBLOMTASK is only given a row here. FnGetOMTaskGroup then receives a
            ' dataset that has at least one row in that table.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                dsFlds.Tables("TBLOMTASK").Rows.Add(dsFlds.Tables("TBLOMTASK").NewRow)
            End If
            ' This runs after every control has been loaded from dsFlds.
            Call FnGetOMTaskGroup(dsFlds)
        Catch ex As Exception
            ' A bare Throw rethrows the original exception with its stack trace intact, for
            ' example a failed FindByValue selection.
            Throw
        End Try
    End Function

#End Region

#Region "This procedure is used to clear the parent form controls that got enabled in iframe"
    '--------------------------------------------------------------------------------------------------------
    ' Procedure Name    : sbClearParentFrmCtls
    ' Parameters        : 
    ' Return Type       : 
    ' Function          : This procedure is used to clear the parent form controls that got enabled in iframe
    ' Date              : 11/21/2007
    '--------------------------------------------------------------------------------------------------------
    Public Function FnClearParentFrmCtls()
        Try
        Catch ex As Exception
            Throw
        End Try
    End Function
#End Region

End Class
