' Copies values between the page's field DataSet dsFlds and the screen's web controls, and resets
' those controls. FnRetriveFromDs reads row zero of each table in dsFlds into text boxes,
' drop-downs, check boxes, hidden fields and the nominee grid, adding a blank row first wherever a
' table is empty. FnClearCtls blanks the non-key controls and FnClearKeyCtls blanks only the two
' account ID boxes, so a caller picks whether the key survives a reset. FnFocusToFirstCtl then
' places the cursor. Every method rethrows any exception unchanged, leaving handling to the
' caller.
Imports System.Data.SqlClient
Imports TTUtils
Imports System.Web.UI.WebControls
Imports System.Math
Imports System.EventArgs
Imports System.Web.UI

Partial Public Class UL_SBInstCreation_Add
    Inherits System.Web.UI.Page

#Region "FnRetriveFromDs - Retrive Values From xml"
    ''' <summary>
    ''' Fills the controls from dsFlds, one table at a time, always from row zero, so any further
    ''' rows in a table are ignored. Each raw column value goes through FnChkDBNull with a target
    ''' type name before it reaches a control.
    ''' </summary>
    Function FnRetriveFromDs()
        Try
            ' The four status spans are filled through FnRtnColValue by column name, not through
            ' the table blocks below.
            sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
            sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
            sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
            sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")

            ' These DataRow locals only hold the blank row added when a table is empty; nothing
            ' else reads them.
            Dim drwDEP_tDepAcctMst As DataRow
            Dim drwCUS_tCusMst As DataRow
            Dim drwTBLCONTROL As DataRow
            Dim drwDEP_tAcctGuardLnk As DataRow
            Dim drwDEP_tApplntNomneeDetl As DataRow
            Dim drwDEP_tAcctNominLnk As DataRow
            Dim drwDEP_tNominGuardnLnk As DataRow
            Dim drwACCT_tAcctCharges As DataRow
            Dim drwTBLCONTROLDEF As DataRow
            Dim drwTBLOMTASK As DataRow
            ' Adding a blank row before reading guarantees Rows(0) exists. Without it the With
            ' block would throw on an empty table instead of showing empty fields.
            If dsFlds.Tables("DEP_tDepAcctMst").Rows.Count <= 0 Then
                drwDEP_tDepAcctMst = dsFlds.Tables("DEP_tDepAcctMst").NewRow()
                dsFlds.Tables("DEP_tDepAcctMst").Rows.Add(drwDEP_tDepAcctMst)
            End If
            With dsFlds.Tables("DEP_tDepAcctMst").Rows(0)
                DTXTBrID.Text = FnChkDBNull(.Item("DBrID"), "String")
                TXTBrID.Text = FnChkDBNull(.Item("BrID"), "String")
                LBLPrdID.Text = FnChkDBNull(.Item("PrdID"), "String")
                DTXTAcctID.Text = FnChkDBNull(.Item("DAcctID"), "String")
                TXTAcctID.Text = FnChkDBNull(.Item("AcctID"), "String")
                TXTAltID.Text = FnChkDBNull(.Item("AltID"), "String")
                ' ClearSelection must come first: a DropDownList with two items marked Selected
                ' throws when it renders.
                CBOAccType.ClearSelection()
                ' FindByValue returns Nothing when no item has the stored value, so the .Selected
                ' assignment throws. The stored AccType must therefore match an item already bound
                ' to the list. The same holds for every drop-down set this way below.
                CBOAccType.Items.FindByValue(FnChkDBNull(.Item("AccType"), "String")).Selected = True
                DTXTAcctBrID.Text = FnChkDBNull(.Item("DAcctBrID"), "String")
                TXTAcctBrID.Text = FnChkDBNull(.Item("AcctBrID"), "String")

                TXTCusID.Text = FnChkDBNull(.Item("CusID"), "String")
                LBLApplntLName.Text = FnChkDBNull(.Item("ApplntLName"), "String")
                ' Check boxes are set from the stored string through FnSetBlnValue rather than by
                ' assigning Checked directly.
                FnSetBlnValue(CHKAcctLvlAddr, FnChkDBNull(.Item("AcctLvlAddr"), "String"))
                CBOSplAcctType.ClearSelection()
                CBOSplAcctType.Items.FindByValue(FnChkDBNull(.Item("SplAcctType"), "String")).Selected = True

                ' NoofAllowPersn and IntDevPerc are the only columns in this block read with the
                ' Double type name. All others use String.
                TTNNoofAllowPersn.Text = FnChkDBNull(.Item("NoofAllowPersn"), "Double")
                ' Remarks are stored in encoded form and decoded through objEncoder before
                ' display.
                MULRemarks.Text = objEncoder.Decode(FnChkDBNull(.Item("Remarks"), "String"))
                TTDDepDt.Text = FnChkDBNull(.Item("DepDt"), "String")
                ' The display text box DCBOAcctCyID and the drop-down CBOAcctCyID are filled from
                ' two separate columns, DAcctCyID and AcctCyID.
                DCBOAcctCyID.Text = FnChkDBNull(.Item("DAcctCyID"), "String")
                CBOAcctCyID.ClearSelection()
                CBOAcctCyID.Items.FindByValue(FnChkDBNull(.Item("AcctCyID"), "String")).Selected = True
                CBOSettlemntPur.ClearSelection()
                CBOSettlemntPur.Items.FindByValue(FnChkDBNull(.Item("SettlemntPur"), "String")).Selected = True

                CBOAcctStatmnt.ClearSelection()
                CBOAcctStatmnt.Items.FindByValue(FnChkDBNull(.Item("AcctStatmnt"), "String")).Selected = True
                CBODeliveryMode.ClearSelection()
                CBODeliveryMode.Items.FindByValue(FnChkDBNull(.Item("DeliveryMode"), "String")).Selected = True
                TXTDDCNo.Text = FnChkDBNull(.Item("DDCNo"), "String")
                TXTAreaCd.Text = FnChkDBNull(.Item("AreaCd"), "String")
                FnSetBlnValue(CHKMinBalnWaiver, FnChkDBNull(.Item("MinBalnWaiver"), "String"))
                CBOPrdSplRateID.ClearSelection()
                CBOPrdSplRateID.Items.FindByValue(FnChkDBNull(.Item("PrdSplRateID"), "String")).Selected = True
                CBOIntDev.ClearSelection()
                CBOIntDev.Items.FindByValue(FnChkDBNull(.Item("IntDev"), "String")).Selected = True
                TTNIntDevPerc.Text = FnChkDBNull(.Item("IntDevPerc"), "Double")
                TXTIFSC.Text = FnChkDBNull(.Item("IFSCCode"), "String")
                TXTBankName.Text = FnChkDBNull(.Item("BankName"), "String")
                TXTBrName.Text = FnChkDBNull(.Item("BrName"), "String")

            End With

            If dsFlds.Tables("CUS_tCusMst").Rows.Count <= 0 Then
                drwCUS_tCusMst = dsFlds.Tables("CUS_tCusMst").NewRow()
                dsFlds.Tables("CUS_tCusMst").Rows.Add(drwCUS_tCusMst)
            End If
            ' Customer fields go to labels only, so they are shown but not edited here.
            With dsFlds.Tables("CUS_tCusMst").Rows(0)
                LBLDOB_CUS_tCusMst.Text = FnChkDBNull(.Item("DOB_CUS_tCusMst"), "String")
                LBLPanNo.Text = FnChkDBNull(.Item("PanNo"), "String")
                LBLMemLName.Text = FnChkDBNull(.Item("MemLName"), "String")
            End With

            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                drwTBLCONTROL = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(drwTBLCONTROL)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                ' TBLCONTROL holds no business columns, only page state that round-trips through
                ' hidden fields and the nominee grid.
                HDNApplicantAdd.Value = FnChkDBNull(.Item("ApplnAddr"), "String")

                HDNHdnDate.Value = FnChkDBNull(.Item("HdnDate"), "String")
                HDNBusnsDate.Value = FnChkDBNull(.Item("BusnsDate"), "String")
                HDNROI.Value = FnChkDBNull(.Item("ROI"), "String")
                HDNOprtnBranch.Value = FnChkDBNull(.Item("OprtnBranch"), "String")
                HDNHDNAddr.Value = FnChkDBNull(.Item("HDNAddr"), "String")
                HDNHdnNom.Value = FnChkDBNull(.Item("HdnNom"), "String")
                HDNMnuID.Value = FnChkDBNull(.Item("MnuID"), "String")
                HDNScrMVal.Value = FnChkDBNull(.Item("ScrMVal"), "String")
                HDNparam.Value = FnChkDBNull(.Item("param"), "String")
                HDNDDCReq.Value = FnChkDBNull(.Item("DDCReq"), "String")
                HDNIsDDCNo.Value = FnChkDBNull(.Item("IsDDCNo"), "String")
                HDNHdnSettlemt.Value = FnChkDBNull(.Item("HdnSettlemt"), "String")

                ' The nominee grid is rebuilt from four TBLCONTROL columns: grid XML, totals XML,
                ' deleted rows and record count. All four come from the same row so they stay
                ' consistent with each other.
                GRDNominDtls.GetGridXml = FnChkDBNull(.Item("NominDtls_GrdXml"), "String")
                GRDNominDtls.GetTotXml = FnChkDBNull(.Item("NominDtls_TotXml"), "String")
                GRDNominDtls.GetDelRows = FnChkDBNull(.Item("NominDtls_DelRows"), "String")
                ' The record count is the only value in this file read with the Int32 type name.
                GRDNominDtls.GetRecCnt = FnChkDBNull(.Item("NominDtls_GridRecCnt"), "Int32")

                FnSetBlnValue(CHKIfExists, FnChkDBNull(.Item("IfExists"), "String"))

                HDNNomAddr.Value = FnChkDBNull(.Item("NomAddrs"), "String")
            End With

            If dsFlds.Tables("DEP_tAcctGuardLnk").Rows.Count <= 0 Then
                drwDEP_tAcctGuardLnk = dsFlds.Tables("DEP_tAcctGuardLnk").NewRow()
                dsFlds.Tables("DEP_tAcctGuardLnk").Rows.Add(drwDEP_tAcctGuardLnk)
            End If
            ' Account guardian fields come from DEP_tAcctGuardLnk. The nominee's guardian fields
            ' further down come from DEP_tNominGuardnLnk and use different controls.
            With dsFlds.Tables("DEP_tAcctGuardLnk").Rows(0)
                DTXTGuardBrID.Text = FnChkDBNull(.Item("DGuardBrID"), "String")
                TXTGuardBrID.Text = FnChkDBNull(.Item("GuardBrID"), "String")
                TXTGuardID_DEP_tAcctGuardLnk.Text = FnChkDBNull(.Item("GuardID_DEP_tAcctGuardLnk"), "String")
                TXTGuardnReln.Text = FnChkDBNull(.Item("GuardnReln"), "String")

            End With

            If dsFlds.Tables("DEP_tApplntNomneeDetl").Rows.Count <= 0 Then
                drwDEP_tApplntNomneeDetl = dsFlds.Tables("DEP_tApplntNomneeDetl").NewRow()
                dsFlds.Tables("DEP_tApplntNomneeDetl").Rows.Add(drwDEP_tApplntNomneeDetl)
            End If
            With dsFlds.Tables("DEP_tApplntNomneeDetl").Rows(0)
                DTXTNomin_BrID.Text = FnChkDBNull(.Item("DNomin_BrID"), "String")
                TXTNomin_BrID.Text = FnChkDBNull(.Item("Nomin_BrID"), "String")
                TXTNominID.Text = FnChkDBNull(.Item("NominID"), "String")
                CBOTitle_DEP_tApplntNomneeDetl.ClearSelection()
                CBOTitle_DEP_tApplntNomneeDetl.Items.FindByValue(FnChkDBNull(.Item("Title_DEP_tApplntNomneeDetl"), "String")).Selected = True

                TXTInitial_DEP_tApplntNomneeDetl.Text = FnChkDBNull(.Item("Initial_DEP_tApplntNomneeDetl"), "String")
                TXTApplnLName.Text = FnChkDBNull(.Item("ApplnLName"), "String")
                FnSetBlnValue(CHKIsMinor, FnChkDBNull(.Item("IsMinor"), "String"))
                TTDDOB_DEP_tApplntNomneeDetl.Text = FnChkDBNull(.Item("DOB_DEP_tApplntNomneeDetl"), "String")
            End With

            If dsFlds.Tables("DEP_tAcctNominLnk").Rows.Count <= 0 Then
                drwDEP_tAcctNominLnk = dsFlds.Tables("DEP_tAcctNominLnk").NewRow()
                dsFlds.Tables("DEP_tAcctNominLnk").Rows.Add(drwDEP_tAcctNominLnk)
            End If

            ' Only the nominee relation is read from this table.
            With dsFlds.Tables("DEP_tAcctNominLnk").Rows(0)
                TXTNominReln.Text = FnChkDBNull(.Item("NominReln"), "String")

            End With


            If dsFlds.Tables("DEP_tNominGuardnLnk").Rows.Count <= 0 Then
                drwDEP_tNominGuardnLnk = dsFlds.Tables("DEP_tNominGuardnLnk").NewRow()
                dsFlds.Tables("DEP_tNominGuardnLnk").Rows.Add(drwDEP_tNominGuardnLnk)
            End If
            With dsFlds.Tables("DEP_tNominGuardnLnk").Rows(0)
                DTXTGuardBr_ID.Text = FnChkDBNull(.Item("DGuardBr_ID"), "String")
                TXTGuardBr_ID.Text = FnChkDBNull(.Item("GuardBr_ID"), "String")
                TXTGuardID_DEP_tNominGuardnLnk.Text = FnChkDBNull(.Item("GuardID_DEP_tNominGuardnLnk"), "String")
                TXTRelnID.Text = FnChkDBNull(.Item("RelnID"), "String")

            End With

            If dsFlds.Tables("Dep_tAcctCharges").Rows.Count <= 0 Then
                drwACCT_tAcctCharges = dsFlds.Tables("Dep_tAcctCharges").NewRow()
                dsFlds.Tables("Dep_tAcctCharges").Rows.Add(drwACCT_tAcctCharges)
            End If
            With dsFlds.Tables("Dep_tAcctCharges").Rows(0)
                ' The whole charge selection is held in one ChargeID string. FnSetToChkLst applies
                ' it to the check list together with the hidden field HDNHdnCharge.
                FnSetToChkLst(CKLChargeID, FnChkDBNull(.Item("ChargeID"), "String"), HDNHdnCharge)
            End With

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                drwTBLCONTROLDEF = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drwTBLCONTROLDEF)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                ' TBLCONTROLDEF feeds four hidden fields that are set on load and cleared by
                ' FnClearCtls.
                HDN_HDU_PK_ID.Value = FnChkDBNull(.Item("HDU_PK_ID"), "String")
                HDN_URL.Value = FnChkDBNull(.Item("URL"), "String")
                HdnDynTlBrChange.Value = FnChkDBNull(.Item("DynTlBrChange"), "String")
                HDNDisableAll.Value = FnChkDBNull(.Item("DisableAll"), "String")
            End With

            ' TBLOMTASK gets the same empty-table guard, although no column of it is read here.
            ' The row must exist before the whole dataset goes to FnGetOMTaskGroup.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                drwTBLOMTASK = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(drwTBLOMTASK)
            End If

            FnGetOMTaskGroup(dsFlds)
        Catch
            ' A bare Throw rethrows the original exception with its stack trace intact.
            Throw
        End Try
    End Function
#End Region

#Region "FnClearParentFrmCtls - Clears the Screen Controls"
    Function FnClearParentFrmCtls()
        Try

        Catch
            Throw
        End Try
    End Function
#End Region

#Region "FnClearCtls - Clears the Screen Controls"
    ''' <summary>
    ''' Resets the non-key controls to empty or unchecked. The branch IDs, product label, account
    ''' branch, currency, deposit date, guardian branch IDs, HDNBusnsDate and HDNOprtnBranch are not
    ''' touched and keep their values. The account IDs are cleared only by FnClearKeyCtls.
    ''' </summary>
    Function FnClearCtls()
        Try

            TXTAltID.Text = ""
            ' Clearing the selection only unmarks items; the drop-down's item list stays bound.
            CBOAccType.ClearSelection()

            TXTCusID.Text = ""
            LBLApplntLName.Text = ""
            LBLDOB_CUS_tCusMst.Text = ""
            ' Here FnSetBlnValue gets a Boolean False, whereas the load path passes it the stored
            ' string.
            FnSetBlnValue(CHKAcctLvlAddr, False)
            LBLPanNo.Text = ""
            CBOSplAcctType.ClearSelection()
            TTNNoofAllowPersn.Text = ""
            MULRemarks.Text = objEncoder.Decode("")

            HDNApplicantAdd.Value = ""
            HDNIntroducerAdd.Value = ""
            HDNNomAddr.Value = ""
            ' HDNHdnCharge is cleared together with the check list further down, because
            ' FnRetriveFromDs sets the two as a pair.
            HDNHdnCharge.Value = ""
            HDNHdnDate.Value = ""
            HDNROI.Value = ""
            HDNHDNAddr.Value = ""
            HDNHdnNom.Value = ""
            HDNMnuID.Value = ""
            HDNScrMVal.Value = ""
            HDNparam.Value = ""
            HDNDDCReq.Value = ""
            HDNIsDDCNo.Value = ""
            HDNHdnSettlemt.Value = ""

            TXTGuardID_DEP_tAcctGuardLnk.Text = ""
            LBLMemLName.Text = ""
            TXTGuardnReln.Text = ""


            ' ClearGrid stands in for restoring all four grid values that the load path sets on
            ' the nominee grid.
            GRDNominDtls.ClearGrid()
            FnSetBlnValue(CHKIfExists, False)
            TXTNominID.Text = ""
            TXTIFSC.Text = ""
            TXTBankName.Text = ""
            TXTBrName.Text = ""
            CBOTitle_DEP_tApplntNomneeDetl.ClearSelection()
            TXTInitial_DEP_tApplntNomneeDetl.Text = ""
            TXTApplnLName.Text = ""
            TXTNominReln.Text = ""
            FnSetBlnValue(CHKIsMinor, False)
            TTDDOB_DEP_tApplntNomneeDetl.Text = ""
            TXTGuardID_DEP_tNominGuardnLnk.Text = ""
            TXTRelnID.Text = ""

            CBOSettlemntPur.ClearSelection()
            CBOAcctStatmnt.ClearSelection()
            CBODeliveryMode.ClearSelection()
            TXTDDCNo.Text = ""
            TXTAreaCd.Text = ""

            FnSetBlnValue(CHKMinBalnWaiver, False)
            CBOPrdSplRateID.ClearSelection()
            ' ClearSelection on a CheckBoxList unticks every charge.
            CKLChargeID.ClearSelection()
            CBOIntDev.ClearSelection()
            TTNIntDevPerc.Text = ""

            ' The four TBLCONTROLDEF hidden fields are reset together so none keeps a value from
            ' the previous record.
            HDN_HDU_PK_ID.Value = ""
            HDN_URL.Value = ""
            HdnDynTlBrChange.Value = ""
            HDNDisableAll.Value = ""


        Catch
            Throw
        End Try
    End Function
#End Region

#Region "FnClearParentFrmKeyCtls - Clear the Screen Key Controllers"
    Function FnClearParentFrmKeyCtls()
        Try

        Catch
            Throw
        End Try
    End Function
#End Region

#Region "FnClearKeyCtls - Clear the Screen Key Controllers"
    ''' <summary>
    ''' Clears only the account ID pair, both the display box and the entry box. A caller can then
    ''' reset the key without touching the rest of the form.
    ''' </summary>
    Function FnClearKeyCtls()
        Try
            DTXTAcctID.Text = ""
            TXTAcctID.Text = ""
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "FnFocusToFirstCtl-To set focus to first Controler"
    ''' <summary>
    ''' Both the child-page and standalone branches move focus to TXTAltID, and only when it is
    ''' enabled. When it is disabled, no focus call is made.
    ''' </summary>
    Function FnFocusToFirstCtl()
        Try
            If IsChildPage = True Then
                If TXTAltID.Enabled() = True Then
                    SetFocus("TXTAltID")
                End If
            Else
                If TXTAltID.Enabled() = True Then
                    SetFocus("TXTAltID")
                End If
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "FnEnableParentFrmCtls - Enable Disable Screen Controls"
    Function FnEnableParentFrmCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function
#End Region

End Class
