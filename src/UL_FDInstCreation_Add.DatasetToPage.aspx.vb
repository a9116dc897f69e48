'*************************************************
'program: UL_FDInstCreation_Add.aspx.vb   
'Roles:	
'(View - 1
'Add - 2
'Edit - 3
'Modify - 4
'Delete - 5
'Verify - 6
'Confirm - 7
'Authorize - 8 
'Print - 9 
'Export - 10,
'Post - 11)
'************************************************ 
Imports System.Data
Imports System.Data.SqlClient
Imports TTDateWeb.MsgBoxUsage
Imports DAL_DEPOSITS.DAL_DEPOSITS
Imports WELNONOFRW.WELNONOFRW

Partial Class UL_FDInstCreation_Add
    Inherits System.Web.UI.Page
#Region "FnRetriveFromDs"
    ''' <summary>
    ''' Fills the page's controls from the dataset dsFlds, one table at a time, so the form shows
    ''' what the dataset holds. Each table is read only through its first row. The order is fixed:
    ''' status labels first, then account, customer, control, guardian, nominee, charge and
    ''' control-definition tables, and FnGetOMTaskGroup last. The function has no Return and no As
    ''' clause, so it gives back Nothing as Object; callers use it only for its effect on the
    ''' controls.
    ''' </summary>
    Function FnRetriveFromDs()

        Try

            ' The four status labels come from FnRtnColValue by key name, not from a table row, so
            ' they are filled even before any table is checked.
            sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
            sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
            sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
            sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")

            'Get Controls
            If dsFlds.Tables("DEP_tDepAcctMst").Rows.Count <= 0 Then
                ' An empty table gets one new row so that Rows(0) below exists; without it Rows(0)
                ' raises IndexOutOfRangeException. The new row starts with each column's default
                ' value and stays in dsFlds after this call.
                Dim dRow As DataRow = dsFlds.Tables("DEP_tDepAcctMst").NewRow
                dsFlds.Tables("DEP_tDepAcctMst").Rows.Add(dRow)
            End If

            ' Only row 0 is read; any further rows in the table are ignored here.
            With dsFlds.Tables("DEP_tDepAcctMst").Rows(0)

                DTXTBrID.Text = FnChkDBNull(.Item("DBrID"), "String")
                TXTBrID.Text = FnChkDBNull(.Item("BrID"), "String")
                DLBLPrdID.Text = FnChkDBNull(.Item("DPrdID"), "String")
                LBLPrdID.Text = FnChkDBNull(.Item("PrdID"), "String")
                ' Clearing each list before marking an item means only the item for the stored
                ' value ends up selected, even when the page already had a selection from an
                ' earlier load.
                CBOINTTYPE.ClearSelection()
                CBOACTION.ClearSelection()


                ' FindByValue needs the stored value to equal one list item's Value. With no match
                ' it returns Nothing, and setting Selected then raises an exception, which the
                ' Catch below passes on to the caller.
                CBOINTTYPE.Items.FindByValue(FnChkDBNull(.Item("CBOINTTYPE"), "String")).Selected = True
                CBOACTION.Items.FindByValue(FnChkDBNull(.Item("CBOACTION"), "String")).Selected = True

                DTXTAcctID.Text = FnChkDBNull(.Item("DAcctID"), "String")
                TXTAcctID.Text = FnChkDBNull(.Item("AcctID"), "String")
                TXTDSAgentID.Text = FnChkDBNull(.Item("AgentID"), "String")
                TXTAltID.Text = FnChkDBNull(.Item("AltID"), "String")
                CBOAccType.ClearSelection()
                CBOAccType.Items.FindByValue(FnChkDBNull(.Item("AccType"), "String")).Selected = True
                DTXTAcctBrID.Text = FnChkDBNull(.Item("DAcctBrID"), "String")
                TXTAcctBrID.Text = FnChkDBNull(.Item("AcctBrID"), "String")
                DTXTCusID.Text = FnChkDBNull(.Item("DCusID"), "String")
                TXTCusID.Text = FnChkDBNull(.Item("CusID"), "String")
                LBLApplntLName.Text = FnChkDBNull(.Item("ApplntLName"), "String")
                ' Checkbox columns are read as strings and handed to FnSetBlnValue together with
                ' the checkbox, which decides the checked state.
                FnSetBlnValue(CHKAcctLvlAddr, FnChkDBNull(.Item("AcctLvlAddr"), "String"))
                CBOSplAcctType.ClearSelection()
                CBOSplAcctType.Items.FindByValue(FnChkDBNull(.Item("SplAcctType"), "String")).Selected = True
                ' Numeric columns go through FnChkDBNull with the type name "Double" instead of
                ' "String"; the result is shown as text.
                TTNNoofAllowPersn.Text = FnChkDBNull(.Item("NoofAllowPersn"), "Double")
                ' Both remark fields pass through objEncoder.Decode before display, so the dataset
                ' holds them in the encoded form that Decode expects.
                MULRemarks.Text = objEncoder.Decode(FnChkDBNull(.Item("Remarks"), "String"))
                MULRejRemarks.Text = objEncoder.Decode(FnChkDBNull(.Item("MULRejRemarks"), "String"))
                TTDDepDt.Text = FnChkDBNull(.Item("DepDt"), "String")
                TTDDepEffDt.Text = FnChkDBNull(.Item("DepEffDt"), "String")
                DCBOAcctCyID.Text = FnChkDBNull(.Item("DAcctCyID"), "String")
                CBOAcctCyID.ClearSelection()
                CBOAcctCyID.Items.FindByValue(FnChkDBNull(.Item("AcctCyID"), "String")).Selected = True
                TTNDepAmt.Text = FnChkDBNull(.Item("DepAmt"), "Double")
                TTNPerdMnth.Text = FnChkDBNull(.Item("PerdMnth"), "Double")
                TTNPerdDays.Text = FnChkDBNull(.Item("PerdDays"), "Double")
                FnSetBlnValue(CHKAutoRenwl, FnChkDBNull(.Item("AutoRenwl"), "String"))
                CBOonMaturity.ClearSelection()
                CBOonMaturity.Items.FindByValue(FnChkDBNull(.Item("onMaturity"), "String")).Selected = True
                CBOPayModeID.ClearSelection()
                CBOPayModeID.Items.FindByValue(FnChkDBNull(.Item("PayModeID"), "String")).Selected = True
                TXTDDCNo.Text = FnChkDBNull(.Item("DDCNo"), "String")
                CBOPrdSplRateID.ClearSelection()
                CBOPrdSplRateID.Items.FindByValue(FnChkDBNull(.Item("PrdSplRateID"), "String")).Selected = True
                CBOIntDev.ClearSelection()
                CBOIntDev.Items.FindByValue(FnChkDBNull(.Item("IntDev"), "String")).Selected = True
                TTNIntDevPerc.Text = FnChkDBNull(.Item("IntDevPerc"), "Double")
                ' Maturity date and amount go to labels, not text boxes, so they are shown here
                ' but not edited.
                LBLMatDt.Text = FnChkDBNull(.Item("MatDt"), "String")
                LBLMatAmt.Text = FnChkDBNull(.Item("MatAmt"), "String")
                TXTIFSC.Text = FnChkDBNull(.Item("IFSCCode"), "String")
                TXTBankName.Text = FnChkDBNull(.Item("BankName"), "String")
                TXTBrName.Text = FnChkDBNull(.Item("BrName"), "String")
                TXTIFSCAcctID.Text = FnChkDBNull(.Item("IFSCAcctID"), "String")
                TXTMICR.Text = FnChkDBNull(.Item("TXTMICR"), "String")
                TXTREF_NO.Text = FnChkDBNull(.Item("TXTREF_NO"), "String")

            End With
            ' The same empty-table guard is repeated before each table below, so every With block
            ' can rely on Rows(0).
            If dsFlds.Tables("CUS_tCusMst").Rows.Count <= 0 Then
                Dim dRow As DataRow = dsFlds.Tables("CUS_tCusMst").NewRow
                dsFlds.Tables("CUS_tCusMst").Rows.Add(dRow)
            End If

            With dsFlds.Tables("CUS_tCusMst").Rows(0)

                LBLDOB_CUS_tCusMst.Text = FnChkDBNull(.Item("DOB_CUS_tCusMst"), "String")
                LBLPanNo.Text = FnChkDBNull(.Item("PanNo"), "String")
                LBLMemLName.Text = FnChkDBNull(.Item("MemLName"), "String")

            End With
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                Dim dRow As DataRow = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(dRow)
            End If

            ' TBLCONTROL carries page state rather than record columns: hidden-field values and
            ' the saved state of the nominee grid.
            With dsFlds.Tables("TBLCONTROL").Rows(0)

                HDNApplicantAdd.Value = FnChkDBNull(.Item("ApplnAddr"), "String")
                HDNparam.Value = FnChkDBNull(.Item("param"), "String")
                HDNBusnsDate.Value = FnChkDBNull(.Item("BusnsDate"), "String")
                HDNROI.Value = FnChkDBNull(.Item("ROI"), "String")
                HDNScreenmain.Value = FnChkDBNull(.Item("Screenmain"), "String")
                HDNScreenMenuID.Value = FnChkDBNull(.Item("ScreenMenuID"), "String")
                HDNHDNAddr.Value = FnChkDBNull(.Item("HDNAddr"), "String")
                HDNHdnNom.Value = FnChkDBNull(.Item("HdnNom"), "String")
                HDNMnuID.Value = FnChkDBNull(.Item("MnuID"), "String")
                HDNScrMVal.Value = FnChkDBNull(.Item("ScrMVal"), "String")
                HDNOprtnBranch.Value = FnChkDBNull(.Item("OprtnBranch"), "String")
                HDNIsDDCNo.Value = FnChkDBNull(.Item("IsDDCNo"), "String")
                HDNDecimalreq.Value = FnChkDBNull(.Item("Decimalreq"), "String")
                ' The nominee grid is rebuilt from four columns: its grid XML, totals XML,
                ' deleted-row list, and record count. The record count is read with the type name
                ' "Int32", unlike the string fields around it.
                GRDNominDtls.GetGridXml = FnChkDBNull(.Item("NominDtls_GrdXml"), "String")
                GRDNominDtls.GetTotXml = FnChkDBNull(.Item("NominDtls_TotXml"), "String")
                GRDNominDtls.GetDelRows = FnChkDBNull(.Item("NominDtls_DelRows"), "String")
                GRDNominDtls.GetRecCnt = FnChkDBNull(.Item("NominDtls_GridRecCnt"), "Int32")
                FnSetBlnValue(CHKIfExists, FnChkDBNull(.Item("IfExists"), "String"))
                HDNNomAddr.Value = FnChkDBNull(.Item("NomAddrs"), "String")

            End With

            If dsFlds.Tables("DEP_tAcctGuardLnk").Rows.Count <= 0 Then
                Dim dRow As DataRow = dsFlds.Tables("DEP_tAcctGuardLnk").NewRow
                dsFlds.Tables("DEP_tAcctGuardLnk").Rows.Add(dRow)
            End If

            ' Guardian and nominee tables each give one row's values to the form; only the first
            ' guardian and the first nominee link are shown here.
            With dsFlds.Tables("DEP_tAcctGuardLnk").Rows(0)

                DTXTGuardBrID.Text = FnChkDBNull(.Item("DGuardBrID"), "String")
                TXTGuardBrID.Text = FnChkDBNull(.Item("GuardBrID"), "String")
                TXTGuardID_DEP_tAcctGuardLnk.Text = FnChkDBNull(.Item("GuardID_DEP_tAcctGuardLnk"), "String")
                TXTGuardnReln.Text = FnChkDBNull(.Item("GuardnReln"), "String")

            End With
            If dsFlds.Tables("DEP_tApplntNomneeDetl").Rows.Count <= 0 Then
                Dim dRow As DataRow = dsFlds.Tables("DEP_tApplntNomneeDetl").NewRow
                dsFlds.Tables("DEP_tApplntNomneeDetl").Rows.Add(dRow)
            End If

            With dsFlds.Tables("DEP_tApplntNomneeDetl").Rows(0)

                DTXTNomin_BrID.Text = FnChkDBNull(.Item("DNomin_BrID"), "String")
                TXTNomin_BrID.Text = FnChkDBNull(.Item("Nomin_BrID"), "String")
                TXTNominID.Text = FnChkDBNull(.Item("NominID"), "String")
                CBOTitle_DEP_tApplntNomneeDetl.ClearSelection()
                ' The nominee title list follows the same clear-then-find pattern, so its stored
                ' value must also be one of the list's item values.
                CBOTitle_DEP_tApplntNomneeDetl.Items.FindByValue(FnChkDBNull(.Item("Title_DEP_tApplntNomneeDetl"), "String")).Selected = True
                TXTInitial_DEP_tApplntNomneeDetl.Text = FnChkDBNull(.Item("Initial_DEP_tApplntNomneeDetl"), "String")
                TXTApplnLName.Text = FnChkDBNull(.Item("ApplnLName"), "String")
                FnSetBlnValue(CHKIsMinor, FnChkDBNull(.Item("IsMinor"), "String"))
                TTDDOB_DEP_tApplntNomneeDetl.Text = FnChkDBNull(.Item("DOB_DEP_tApplntNomneeDetl"), "String")

            End With
            If dsFlds.Tables("DEP_tAcctNominLnk").Rows.Count <= 0 Then
                Dim dRow As DataRow = dsFlds.Tables("DEP_tAcctNominLnk").NewRow
                dsFlds.Tables("DEP_tAcctNominLnk").Rows.Add(dRow)
            End If

            With dsFlds.Tables("DEP_tAcctNominLnk").Rows(0)

                TXTNominReln.Text = FnChkDBNull(.Item("NominReln"), "String")

            End With
            If dsFlds.Tables("DEP_tNominGuardnLnk").Rows.Count <= 0 Then
                Dim dRow As DataRow = dsFlds.Tables("DEP_tNominGuardnLnk").NewRow
                dsFlds.Tables("DEP_tNominGuardnLnk").Rows.Add(dRow)
            End If

            With dsFlds.Tables("DEP_tNominGuardnLnk").Rows(0)

                DTXTGuardBr_ID.Text = FnChkDBNull(.Item("DGuardBr_ID"), "String")
                TXTGuardBr_ID.Text = FnChkDBNull(.Item("GuardBr_ID"), "String")
                TXTGuardID_DEP_tNominGuardnLnk.Text = FnChkDBNull(.Item("GuardID_DEP_tNominGuardnLnk"), "String")
                TXTRelnID.Text = FnChkDBNull(.Item("RelnID"), "String")

            End With
            If dsFlds.Tables("Dep_tAcctCharges").Rows.Count <= 0 Then
                Dim dRow As DataRow = dsFlds.Tables("Dep_tAcctCharges").NewRow
                dsFlds.Tables("Dep_tAcctCharges").Rows.Add(dRow)
            End If

            With dsFlds.Tables("Dep_tAcctCharges").Rows(0)

                ' The stored ChargeID value is applied through FnSetToChkLst, which receives the
                ' checkbox list and the HDNCharge hidden field together.
                Call FnSetToChkLst(CKLChargeID, FnChkDBNull(.Item("ChargeID"), "String"), HDNCharge)

            End With
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                Dim dRow As DataRow = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dRow)
            End If

            ' TBLCONTROLDEF values fill hidden fields only; no visible control is set from this
            ' table.
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)

                HDN_HDU_PK_ID.Value = FnChkDBNull(.Item("HDU_PK_ID"), "String")
                HDN_URL.Value = FnChkDBNull(.Item("URL"), "String")
                HdnDynTlBrChange.Value = FnChkDBNull(.Item("DynTlBrChange"), "String")
                HDNDisableAll.Value = FnChkDBNull(.Item("DisableAll"), "String")

            End With
            ' TBLOMTASK is given a blank row when empty, but none of its columns is read here; the
            ' whole dataset is then passed to FnGetOMTaskGroup.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                Dim dRow As DataRow = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(dRow)
            End If

            ' This call comes after every table has at least one row and every control has been
            ' filled.
            Call FnGetOMTaskGroup(dsFlds)

        Catch
            ' The Catch only rethrows with Throw, which keeps the original stack trace. A missing
            ' table or column, or an unmatched list value, reaches the caller unchanged.
            Throw
        End Try

    End Function

#End Region
#Region "FnClearParentFrmCtls"
    ''' <summary>
    ''' Returns without changing any control: the Try block holds no steps and the Catch only
    ''' rethrows.
    ''' </summary>
    Function FnClearParentFrmCtls()

        Try

        Catch
            Throw
        End Try


    End Function
#End Region
End Class
